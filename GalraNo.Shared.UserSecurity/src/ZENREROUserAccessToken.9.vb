Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.IO
Imports System.Text
Imports GalraNo.Ccow.ITcsxCommonClass
Imports GalraNo.GSM
Imports GalraNo.Data
Imports GalraNo.Epm
Imports System.ServiceModel

Partial Public Class ZENREROUserAccessToken

    Implements IUserAccessToken

    ''' <summary>
    ''' Wide-string wrapper over GsmGetSessionVBW. Returns the native result code, 0 meaning
    ''' success, and fills the ByRef outputs from null-terminated UTF-16 buffers.
    ''' </summary>
    Public Function GsmGetSessionW(ByRef smHandle As Integer, ByRef sessionId As String, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionKey As String) As Integer

        '4/11/12 Removed the NGSession calls and just call GSM libraries directly
        ' Purpose   : This function gets the session information associated with the specified session ID.
        ' Remarks   : Use the GsmGetSessionVB-function in C-programs. This function is only
        '             for use in VB-programs.
        ' Specific Error Codes:
        '   GSM_SESSION_NO_SESSION_INFO             Failure to read the session info
        Dim b4SessionID() As Byte
        Dim b4AuthServType() As Byte
        Dim b4AuthServName() As Byte
        Dim b4Language() As Byte
        Dim b4LogoffUrl() As Byte
        Dim b4LogoffTargetFrame() As Byte
        Dim b4UserId() As Byte
        Dim b4SessionKey() As Byte
        Dim long_ As Integer

        'UPGRADE_WARNING: Arrays in structure b4SessionID may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4SessionID = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        'UPGRADE_WARNING: Arrays in structure b4AuthServType may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4AuthServType(1024)
        'UPGRADE_WARNING: Arrays in structure b4AuthServName may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4AuthServName(1024)
        'UPGRADE_WARNING: Arrays in structure b4Language may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4Language(1024)
        'UPGRADE_WARNING: Arrays in structure b4LogoffUrl may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4LogoffUrl(1024)
        'UPGRADE_WARNING: Arrays in structure b4LogoffTargetFrame may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4LogoffTargetFrame(1024)
        'UPGRADE_WARNING: Arrays in structure b4UserId may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4UserId(1024)
        'UPGRADE_WARNING: Arrays in structure b4SessionKey may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b4SessionKey(1024)

        ' Each output buffer is 1025 bytes, because ReDim's bound is the last index; that is
        ' room for 512 UTF-16 characters. The session ID goes in as UTF-16 with a trailing
        ' null.
        long_ = GsmGetSessionVBW(smHandle, b4SessionID(0), b4AuthServType(0), b4AuthServName(0), b4Language(0), b4LogoffUrl(0), b4LogoffTargetFrame(0), timeout, b4UserId(0), b4SessionKey(0))

        ' Outputs are assigned only on success. On a nonzero code every ByRef argument,
        ' sessionId included, keeps the caller's value.
        If long_ = 0 Then
            ' The decoded text must hold a null within the first GSM_MAX_INPUT_STRING
            ' characters. Otherwise InStr returns 0 and Left is given -1, which raises an
            ' error.
            sessionId = Left(System.Text.Encoding.Unicode.GetString(b4SessionID), GSM_MAX_INPUT_STRING)
            sessionId = Left(sessionId, InStr(sessionId, Chr(0)) - 1)

            sessionKey = Left(System.Text.Encoding.Unicode.GetString(b4SessionKey), GSM_MAX_INPUT_STRING)
            sessionKey = Left(sessionKey, InStr(sessionKey, Chr(0)) - 1)

            AuthServType = Left(System.Text.Encoding.Unicode.GetString(b4AuthServType), GSM_MAX_INPUT_STRING)
            AuthServType = Left(AuthServType, InStr(AuthServType, Chr(0)) - 1)

            AuthServName = Left(System.Text.Encoding.Unicode.GetString(b4AuthServName), GSM_MAX_INPUT_STRING)
            AuthServName = Left(AuthServName, InStr(AuthServName, Chr(0)) - 1)

            language = Left(System.Text.Encoding.Unicode.GetString(b4Language), GSM_MAX_INPUT_STRING)
            language = Left(language, InStr(language, Chr(0)) - 1)

            logoffUrl = Left(System.Text.Encoding.Unicode.GetString(b4LogoffUrl), GSM_MAX_INPUT_STRING)
            logoffUrl = Left(logoffUrl, InStr(logoffUrl, Chr(0)) - 1)

            logoffTargetFrame = Left(System.Text.Encoding.Unicode.GetString(b4LogoffTargetFrame), GSM_MAX_INPUT_STRING)
            logoffTargetFrame = Left(logoffTargetFrame, InStr(logoffTargetFrame, Chr(0)) - 1)

            sUserID = Left(System.Text.Encoding.Unicode.GetString(b4UserId), GSM_MAX_INPUT_STRING)
            sUserID = Left(sUserID, InStr(sUserID, Chr(0)) - 1)
        End If

        GsmGetSessionW = long_

    End Function

    Public Function GsmRegisterCallbackW(ByVal smHandle As Integer, ByVal sessionId As String, ByVal CallbackURL As String, ByVal CallbackType As Integer) As Integer

        ' Purpose   : This function registers a callback function for the specified sessionId.
        ' Remarks   : Use the GsmRegisterCallbackVB-function in C-programs. This function is
        '             only for use in VB-programs.
        ' Specific Error Codes:
        '   none

        Dim b4SessionID() As Byte
        Dim b4CallbackURL() As Byte
        Dim long_ As Integer = 0

        'UPGRADE_WARNING: Arrays in structure b4SessionID may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4SessionID = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        'UPGRADE_WARNING: Arrays in structure b4CallbackURL may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4CallbackURL = System.Text.Encoding.Unicode.GetBytes(CallbackURL & vbNullChar)

        ' Both strings are passed as UTF-16 with a trailing null so their ends can be found.
        ' The returned code is passed back unchanged.
        long_ = GsmRegisterCallbackVBW(smHandle, b4SessionID(0), b4CallbackURL(0), CallbackType)

        GsmRegisterCallbackW = long_

    End Function

    ''' <summary>
    ''' Reads the parent session's mapping, not the child's. The result is the stored state, "0"
    ''' for the one code handled below, or an error sentence, so callers must compare text to
    ''' tell them apart.
    ''' </summary>
    Public Function GSMGetChildWorkflowState() As String

        ' Purpose   : This is used only by Patientfile.  This retrieves the state of the
        '             child workflow session.
        ' Parameters: None
        ' Returns   : NA
        ' Caveats   : None
        ' Source    : GSM_UserMapping.cls
        Dim sChildStateValue As String
        Dim lRetVal As Long

        ' 256 nulls give room for 255 characters plus the terminator that the cut below looks
        ' for.
        sChildStateValue = New String(Chr(0), 256)
        lRetVal = GsmGetUserMappingVB(mlSessionHandleParent, msGSMIDParent, "SIEMENS_WF_STATE", sChildStateValue)
        If lRetVal = 0 Then
            GSMGetChildWorkflowState = Left(sChildStateValue, InStr(sChildStateValue, Chr(0)) - 1)
        ElseIf lRetVal = 28966948 Then
            ' The user has not previously mapped - this is only an error on a select workflow.  It only hurts
            ' performance on an insert workflow, and it cant really hurt on a "rename, in this case the parent
            ' GSM ID would not have been created yet.
            GSMGetChildWorkflowState = "0"
        Else
            GSMGetChildWorkflowState = "Error retrieving child workflow state"
        End If

    End Function

    Public Function GsmGetUserMapping(ByRef smHandle As Integer, ByRef sessionId As String, ByRef mapName As String, ByRef sUserID As String) As Integer

        ' Purpose   : Returns the sUserID that has been previously mapped to sSessionId.
        ' Remarks   : This is not the gsmmap.h, GsmGetUserMapping() function, but a different one.
        ' Specific Error Codes:
        '   GSM_SESSION_NO_PREVIOUS_MAPPING           User was not previously mapped
        Dim c15UserID As String
        Dim long_ As Integer

        'UPGRADE_WARNING: Couldn't resolve default property of object c15UserID. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        c15UserID = New String(Chr(0), 256)
        ' Same buffer rule as GSMGetChildWorkflowState: at most 255 characters come back, and
        ' sUserID is set only when the result is 0.
        long_ = GsmGetUserMappingVB(smHandle, sessionId, mapName, c15UserID)

        If long_ = 0 Then
            sUserID = Left(c15UserID, InStr(c15UserID, Chr(0)) - 1)
        End If
        GsmGetUserMapping = long_

    End Function

    Public Function GsmGetUserMappingW(ByRef smHandle As Integer, ByRef sessionId As String, ByRef mapName As String, ByRef sUserID As String) As Integer

        ' Purpose   : Returns the sUserID that has been previously mapped to sSessionId.
        ' Remarks   : This is not the gsmmap.h, GsmGetUserMapping() function, but a different one.
        ' Specific Error Codes:
        '   GSM_SESSION_NO_PREVIOUS_MAPPING           User was not previously mapped
        Dim b32UserID() As Byte
        Dim long_ As Integer
        Dim b4SessionID() As Byte
        Dim b4Mapname() As Byte

        'UPGRADE_WARNING: Arrays in structure b32UserID may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        ReDim b32UserID(1024)

        long_ = 0
        'UPGRADE_WARNING: Arrays in structure b4SessionID may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4SessionID = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        'UPGRADE_WARNING: Arrays in structure b4Mapname may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4Mapname = System.Text.Encoding.Unicode.GetBytes(mapName & vbNullChar)

        ' The user ID comes back in a 1025-byte UTF-16 buffer. sUserID is left as passed on a
        ' nonzero code.
        long_ = GsmGetUserMappingVBW(smHandle, b4SessionID(0), b4Mapname(0), b32UserID(0))

        If long_ = 0 Then
            sUserID = Left(System.Text.Encoding.Unicode.GetString(b32UserID), GSM_MAX_INPUT_STRING)
            sUserID = Left(sUserID, InStr(sUserID, Chr(0)) - 1)
        End If

        GsmGetUserMappingW = long_

    End Function

    Public Function GsmRegisterUserMappingW(ByVal smHandle As Integer, ByVal sessionId As String, ByVal mapName As String, ByVal sUserID As String) As Integer

        ' Purpose   : Maps an external user ID to an internal user ID
        ' Remarks   :
        ' Specific Error Codes:
        '   GSM_SESSION_NO_PREVIOUS_MAPPING           User was not previously mapped

        Dim b4SessionID() As Byte
        Dim b4Mapname() As Byte
        Dim b4UserID() As Byte
        Dim long_ As Integer = 0

        'UPGRADE_WARNING: Arrays in structure b4SessionID may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4SessionID = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        'UPGRADE_WARNING: Arrays in structure b4Mapname may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4Mapname = System.Text.Encoding.Unicode.GetBytes(mapName & vbNullChar)
        'UPGRADE_WARNING: Arrays in structure b4UserID may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4UserID = System.Text.Encoding.Unicode.GetBytes(sUserID & vbNullChar)

        ' All three inputs are sent as null-terminated UTF-16. Nothing is read back, only the
        ' result code.
        long_ = GsmRegisterUserMappingVBW(smHandle, b4SessionID(0), b4Mapname(0), b4UserID(0))

        GsmRegisterUserMappingW = long_

    End Function

    Public Function GsmImportKeyW(ByVal cmHandle As Integer, ByVal sessionKey As String) As Integer

        ' Purpose   : Imports the session key from a sessionId obtained by GsmGetSessionVB().
        ' Remarks   : Historically this was a Siemens GSM Client function that used the DCOM
        '             interface to the Siemens GSM DLL / server NTS.
        '             To eliminate the husiemat.mtr service and all of its support software, a
        '             new DLL was created in Siemens GSM Client that reads the Siemens GSM
        '             Win.ini file instead. This new library has the same major functions and
        '             implementations minus the usage of DCOM methods with GSM Server
        '             interface.  It relies on the Siemens Win.ini file to hold connection and
        '             configuration information instead of contacting the Siemens GSM Server.
        ' Specific Error Codes:
        '   GSM_CRYPTOGRAPHY_INVALID_POINTER         Invalid pointer
        '   GSM_CRYPTOGRAPHY_INVALID_HANDLE          Invalid handle
        Dim b4TheSessionKey() As Byte
        Dim long_ As Integer

        long_ = 0
        'UPGRADE_WARNING: Arrays in structure b4TheSessionKey may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
        b4TheSessionKey = System.Text.Encoding.Unicode.GetBytes(sessionKey & vbNullChar)

        ' The key is sent as null-terminated UTF-16, and the result code is returned
        ' unchanged.
        long_ = GsmImportKeyVBW(cmHandle, b4TheSessionKey(0))

        GsmImportKeyW = long_

    End Function

    Public Function GsmEncryptData(ByRef cmHandle As Integer, ByRef clearText As String, ByRef cipherText As String) As Integer

        ' Purpose   : This function encrypts clearText and returns cipherText.
        ' Remarks   : This function is used by GsmEncryptDataVB().
        ' Specific Error Codes:
        '   NG_ERR_INVALID_POINTER           Invalid pointer passed
        '   NG_ERR_INVALID_HANDLE            No such handle
        '   NG_ERR_BUFFER_TOO_LITTLE         Length too small, length contains expected length location
        Dim necessary_size As Integer
        Dim temp_str As String
        Dim long_ As Integer

        long_ = 0
        ' An empty or Nothing clearText skips the native calls and returns 0 with cipherText
        ' unchanged. A 0 result does not by itself mean output was produced.
        If Len(clearText) Then
            ' The first call passes no output buffer to learn the required size. The second
            ' call fills a buffer of that many null characters.
            long_ = GsmEncryptDataVB(cmHandle, clearText, vbNullString, necessary_size)
            If (long_) = 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Space$(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                temp_str = New String(Chr(0), (necessary_size))
                long_ = GsmEncryptDataVB(cmHandle, clearText, temp_str, necessary_size)
                If long_ = 0 Then
                    cipherText = Left(temp_str, InStr(temp_str, Chr(0)) - 1)
                End If
            End If
        End If
        GsmEncryptData = long_

    End Function

    Public Function GsmEncryptDataW(ByRef cmHandle As Integer, ByRef clearText As String, ByRef cipherText As String) As Integer

        ' Purpose   : This function encrypts clearText and returns cipherText.
        ' Remarks   : This function is used by GsmEncryptDataVB().
        ' Specific Error Codes:
        '   NG_ERR_INVALID_POINTER           Invalid pointer passed
        '   NG_ERR_INVALID_HANDLE            No such handle
        '   NG_ERR_BUFFER_TOO_LITTLE         Length too small, length contains expected length location

        Dim necessary_size As Integer
        Dim bCipherText() As Byte
        Dim bClearText() As Byte
        Dim long_ As Integer

        '3/29/12 Unicode support enabled.
        long_ = 0

        If Len(clearText) Then
            necessary_size = 0
            'UPGRADE_WARNING: Arrays in structure bClearText may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
            bClearText = System.Text.Encoding.Unicode.GetBytes(clearText & vbNullChar)
            long_ = GsmEncryptDataVBW(cmHandle, bClearText(0), vbNullString, necessary_size)
            If (long_) = 0 Then
                ' The reported size is treated as a count of two-byte characters. A size of 40
                ' becomes 80, and ReDim then gives an 81-byte buffer (indexes 0 to 80).
                necessary_size = necessary_size * 2
                ReDim bCipherText(necessary_size)
                long_ = GsmEncryptDataVBW(cmHandle, bClearText(0), bCipherText(0), necessary_size)
                If long_ = 0 Then
                    ' necessary_size is whatever the second call left in it. It only caps the
                    ' length; the cut at the first null on the next line decides the result.
                    cipherText = Left(System.Text.Encoding.Unicode.GetString(bCipherText), necessary_size)
                    cipherText = Left(cipherText, InStr(cipherText, Chr(0)) - 1)

                End If
            End If
        End If

        GsmEncryptDataW = long_

    End Function

    ''' <summary>
    ''' String-based counterpart of GsmDecryptDataW. Returns the native result code, 0 on
    ''' success, and sets clearText only then.
    ''' </summary>
    Public Function GsmDecryptData(ByRef cmHandle As Integer, ByRef cipherText As String, ByRef clearText As String) As Integer

        Dim necessary_size As Integer
        Dim temp_str As String
        ' UPGRADE_NOTE: Value of variable return_value was upgraded to return_value_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim return_value_Renamed As Integer

        return_value_Renamed = 0

        ' An empty cipherText returns 0 and leaves clearText as it was. Otherwise the first
        ' call reports the size and the second fills a buffer of that many nulls.
        If Len(cipherText) Then
            return_value_Renamed = GsmDecryptDataVB(cmHandle, cipherText, vbNullString, necessary_size)
            If (return_value_Renamed) = 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Space$(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                temp_str = New String(Chr(0), necessary_size)
                return_value_Renamed = GsmDecryptDataVB(cmHandle, cipherText, temp_str, necessary_size)
                If return_value_Renamed = 0 Then
                    clearText = Left(temp_str, InStr(temp_str, Chr(0)) - 1)
                End If
            End If
        End If

        GsmDecryptData = return_value_Renamed

    End Function

    Public Function GsmDecryptDataW(ByRef cmHandle As Integer, ByRef cipherText As String, ByRef clearText As String) As Integer

        ' Purpose   : GsmDecryptDataVBW.
        ' Remarks   : This function is used by GsmDecryptData().
        ' Specific Error Codes:
        '   NG_ERR_INVALID_POINTER           Invalid pointer passed
        '   NG_ERR_INVALID_HANDLE            No such handle
        '   NG_ERR_BUFFER_TOO_LITTLE         Length too small, length contains expected length location

        Dim necessary_size As Integer
        Dim bClearText() As Byte
        Dim bCipherText() As Byte
        Dim long_ As Integer = 0

        '3/29/12 Unicode support enabled.
        necessary_size = 0
        long_ = 0

        If Len(cipherText) Then
            'UPGRADE_WARNING: Arrays in structure bCipherText may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE8-A8CA85C49EE3"'
            bCipherText = System.Text.Encoding.Unicode.GetBytes(cipherText & vbNullChar)
            long_ = GsmDecryptDataVBW(cmHandle, bCipherText(0), vbNullString, necessary_size)
            If (long_) = 0 Then
                ' Same sizing as GsmEncryptDataW: the reported size is doubled to bytes before
                ' the buffer is allocated.
                necessary_size = necessary_size * 2
                ReDim bClearText(necessary_size)
                long_ = GsmDecryptDataVBW(cmHandle, bCipherText(0), bClearText(0), necessary_size)
                If long_ = 0 Then
                    clearText = Left(System.Text.Encoding.Unicode.GetString(bClearText), necessary_size)
                    clearText = Left(clearText, InStr(clearText, Chr(0)) - 1)
                End If
            End If
        End If

        GsmDecryptDataW = long_

    End Function

    ''' <summary>
    ''' Returns the native result code and sets hash only when it is 0. The hash covers a
    ''' normalized form of clearText, not the text as passed.
    ''' </summary>
    Public Function GsmCreateHash(ByRef cmHandle As Integer, ByRef clearText As String, ByRef hash As String) As Integer
        ' Purpose   : This function creates an MD5 hash from the not encrypted clearText.
        ' Remarks   : This function is used by GsmCreateHash.
        ' Specific Error Codes:
        '   NG_ERR_INVALID_POINTER           Invalid pointer passed
        '   NG_ERR_INVALID_HANDLE            No such handle
        '   NG_ERR_BUFFER_TOO_LITTLE         Length too small, length contains expected length location
        Dim long_ As Integer
        Dim c128Hash As String
        Dim necessary_size As Integer
        Dim siemensURL As String

        c128Hash = New String(Chr(0), GSM_MAX_INPUT_STRING)
        necessary_size = GSM_MAX_INPUT_STRING

        ' remove beginning of url until after "://"
        siemensURL = LCase(clearText)
        If InStr(siemensURL, "://") > 0 Then
            siemensURL = Right(siemensURL, Len(siemensURL) - (InStr(siemensURL, "://") + 2))
        End If

        long_ = GsmCreateHashVB(cmHandle, siemensURL, c128Hash, necessary_size)

        If (long_ = 0) Then
            hash = Left(c128Hash, InStr(c128Hash, Chr(0)) - 1)
        End If

        GsmCreateHash = long_

    End Function

    ''' <summary>
    ''' Hashes clearText exactly as given, without the lowercasing and scheme removal that
    ''' GsmCreateHash applies, so the two can give different hashes for the same URL. An empty
    ''' clearText is still sent, as a lone terminator.
    ''' </summary>
    Public Function GsmCreateHashW(ByRef cmHandle As Integer, ByRef clearText As String, ByRef hash As String) As Integer

        ' Purpose   : This function creates an MD5 hash from the not encrypted clearText.
        ' Remarks   : This function is used by GsmCreateHash().
        ' Specific Error Codes:
        '   NG_ERR_INVALID_POINTER           Invalid pointer passed
        '   NG_ERR_INVALID_HANDLE            No such handle
        '   NG_ERR_BUFFER_TOO_LITTLE         Length too little
        '   GSM_NO_CRYPTO_SERVICES           Crypto service not available

        Dim b128Hash(1024) As Byte
        Dim bClearText() As Byte
        Dim iRetVal As Integer
        Dim necessary_size As Integer

        necessary_size = GSM_MAX_INPUT_STRING

        iRetVal = 0

        bClearText = System.Text.Encoding.Unicode.GetBytes(clearText & vbNullChar)
        iRetVal = GsmCreateHashVBW(cmHandle, bClearText(0), b128Hash(0), necessary_size)

        If (iRetVal = 0) Then
            hash = Left(System.Text.Encoding.Unicode.GetString(b128Hash), GSM_MAX_INPUT_STRING)
            hash = Left(hash, InStr(hash, Chr(0)) - 1)
        End If

        GsmCreateHashW = iRetVal

    End Function

    ''' <summary>
    ''' Runs the launch steps in a fixed order: parse, external system, internal user, encounter
    ''' and person IDs, person check, workflow state, practice list, then the active station
    ''' delete and insert. Each failure after parsing sets the workflow state back to 0 and
    ''' stores a message. It returns True only when the insert succeeds.
    ''' </summary>
    Public Function EvaluateGSMCommandLine() As Boolean

        Dim bRetVal As Boolean = False

        ' Cleared so the check after a failed parse sees only messages from this run.
        msErrorMsg = Nothing
        If ParseGSMCommandLine() Then
            If SetExternalSystem(2) Then
                If SetGSMNGUserFromExternalUser() Then
                    SetNGEncounterID()
                    SetNGPersonID()
                    ' The internal and external person IDs must be both empty or both set. One
                    ' without the other means the external patient was not matched.
                    If ((msNGPersonID = vbNullString And msExternalPersonID = vbNullString) Or _
                        (msNGPersonID <> vbNullString And msExternalPersonID <> vbNullString)) Then
                        ' Without a child state prefix the launch fails with the
                        ' workflow-state message, even though no state was set.
                        If msChildStatePrefix <> vbNullString Then
                            If GSMSetChildWorkflowState("1") Then
                                If GetPracticeList(Nothing, Nothing, msUserID) Then
                                    'The active station insert code relies on the active station delete code being run immediately before it
                                    If InsertActiveStations("DELETE") Then
                                        If InsertActiveStations("INSERT") Then
                                            bRetVal = True
                                        End If
                                    Else
                                        ' Need to unset workflow state
                                        GSMSetChildWorkflowState("0")
                                        GSMErrorMsg = "Error inserting into active stations table - "
                                    End If
                                Else
                                    ' Need to unset workflow state
                                    GSMSetChildWorkflowState("0")
                                    GSMErrorMsg = "Error obtaining practice list - This is required"
                                End If
                            Else
                                GSMSetChildWorkflowState("0")
                                GSMErrorMsg = "Error setting workflow state - "
                            End If
                        Else
                            GSMSetChildWorkflowState("0")
                            GSMErrorMsg = "Error setting workflow state - "
                        End If
                    Else
                        GSMSetChildWorkflowState("0")
                        GSMErrorMsg = "External person not found - "
                    End If
                Else
                    GSMSetChildWorkflowState("0")
                    GSMErrorMsg = "Error obtaining internal user ID - "
                End If
            Else
                GSMSetChildWorkflowState("0")
                GSMErrorMsg = "Error obtaining external system - "
            End If
        Else
            ' When parsing already produced a message, the workflow state is not reset and
            ' that message is kept.
            If msErrorMsg = vbNullString Then
                GSMSetChildWorkflowState("0")
                GSMErrorMsg = "Error parsing command line - "
            End If
        End If
        EvaluateGSMCommandLine = bRetVal

    End Function

    ''' <summary>
    ''' The command line is a series of segments of the form #Name=[Value]. For
    ''' "#PersonID=[abc]#Action=[open]" the first pass finds # at 1, = at 10, [ at 11 and ] at
    ''' 15. That gives the name "PersonID" and the value "abc", and the next pass starts at 16.
    ''' Names are matched without regard to case and unknown names are ignored. Text between =
    ''' and [ is skipped, and a value cannot contain ] because the first ] after the start ends
    ''' it.
    ''' </summary>
    Private Function ParseGSMCommandLine() As Boolean

        On Error GoTo ErrorHandler

        Dim lStartPos As Integer
        Dim lEndPos As Long
        Dim lParamPos As Long
        Dim lLenPos As Long
        Dim lLen2Pos As Long
        Dim sParamType As String
        Dim sParamValue As String
        Dim sParamTypeUC As String
        Dim bRetVal As Boolean = False
        Dim sFilename As String

        lStartPos = 1
        lEndPos = 1

        Do Until lEndPos = 0
            lEndPos = InStr(lStartPos, msGSMCommandLine, "#")
            lParamPos = InStr(lStartPos, msGSMCommandLine, "=")
            lLenPos = InStr(lStartPos, msGSMCommandLine, "[")
            lLen2Pos = InStr(lStartPos, msGSMCommandLine, "]")
            ' The loop ends only when no further # is found. A segment that has # but lacks =,
            ' [ or ] after it gives Mid a negative length, which raises an error and ends in
            ' the handler below.
            If lEndPos = 0 Then
                Exit Do
            End If
            sParamType = Mid(msGSMCommandLine, lEndPos + 1, lParamPos - (lEndPos + 1))
            sParamValue = Mid(msGSMCommandLine, lLenPos + 1, lLen2Pos - (lLenPos + 1))
            sParamTypeUC = UCase(sParamType)
            If sParamTypeUC = "GSM" Then ' GSM child ID.
                ' The first GSM value is taken as the child ID. A later one that differs fails
                ' the parse with the whole command line in the message, and an equal one
                ' repeats the session setup below.
                If GSMIDChild = vbNullString Then
                    msGSMIDChild = sParamValue
                ElseIf msGSMIDChild <> sParamValue Then
                    GSMErrorMsg = "Error initializing child session - " & vbCrLf & msGSMCommandLine
                    Exit Function
                Else
                    msGSMIDChild = sParamValue
                End If
                sFilename = GetIniFileName()
                If sFilename <> vbNullString Then
                    msSessionAddress = NGGetProfileString("GSM", "SessionAddress", "1.1.1.1", sFilename)
                End If
                ' Every GSM segment opens the child session again, so the session address read
                ' just above must already be set.
                If Not InitializeGSMChildSession() Then
                    GSMErrorMsg = "Error initializing child session - "
                    Exit Function
                End If
            ElseIf sParamTypeUC = "PERSONID" Then
                ' An empty PERSONID value fails the whole parse, while a command line without
                ' PERSONID leaves mbPersonIDPassed as it was.
                msExternalPersonID = LCase(sParamValue)
                If msExternalPersonID <> vbNullString Then
                    mbPersonIDPassed = True
                Else
                    mbPersonIDPassed = False
                    GSMErrorMsg = "Error initializing child session." & vbCrLf & "There is not a valid match for the patient that you are requesting." & vbCrLf & msGSMCommandLine
                    Exit Function
                End If
            ElseIf sParamTypeUC = "PERSONIDTYPE" Then
                msPersonIDType = LCase(sParamValue)
            ElseIf sParamTypeUC = "PERSONIDEXTERNALSYSTEM" Then
                msPersonIDExternalSystem = LCase(sParamValue)
            ElseIf sParamTypeUC = "TYPEOFFUNCTION" Then
                msTypeOfFunction = LCase(sParamValue)
            ElseIf sParamTypeUC = "NAMEOFFUNCTION" Then
                msNameOfFunction = LCase(sParamValue)
            ElseIf sParamTypeUC = "ENCOUNTERID" Then
                msSiemensEncounterID = LCase(sParamValue)
            ElseIf sParamTypeUC = "ACTION" Then
                msAction = LCase(sParamValue)
            ElseIf sParamTypeUC = "CHILDSTATEPREFIX" Then
                msChildStatePrefix = LCase(sParamValue)
            ElseIf sParamTypeUC = "USERIDEXTERNALSYSTEM" Then
                msUserIDExternalSystem = LCase(sParamValue)
            ElseIf sParamTypeUC = "NOENCALWAYSCREATE" Then
                ' These three flags are only ever switched on here. A value other than Y
                ' leaves a True from an earlier parse in place.
                If UCase(sParamValue) = "Y" Then
                    mbNoEncAlwaysCreate = True
                End If
            ElseIf sParamTypeUC = "ENCEXISTSALWAYSCREATE" Then
                If UCase(sParamValue) = "Y" Then
                    mbEncExistsAlwaysCreate = True
                End If
            ElseIf sParamTypeUC = "ADDTOEXISTINGENC" Then
                If UCase(sParamValue) = "Y" Then
                    mbAddToExistingEnc = True
                End If
            End If
            ' Scanning resumes after this segment's closing bracket, so a # or = inside a
            ' value is not taken as the start of another segment.
            lStartPos = lLen2Pos + 1
        Loop

        bRetVal = True
        Return bRetVal
' A runtime error in the loop, including a malformed segment, shows a message box and returns
' False. Fields already set by earlier segments keep their values.
ErrorHandler:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
        Return bRetVal

    End Function

    ''' <summary>
    ''' Opens the child session from msSessionAddress and msGSMIDChild and fills the session
    ''' fields, including msSessionKey. Any failing step stores its code and tears the session
    ''' down.
    ''' </summary>
    Private Function InitializeGSMChildSession() As Boolean

        On Error GoTo ErrorHandler

        Dim bRetVal As Boolean = True
        Dim iRetVal As Integer
        msErrorMsg = Nothing

        ' Each call multiplies the stored timeout again, and GSMCrypto does the same to the
        ' same field. A value of 20 becomes 1200 after one call and 72000 after a second,
        ' unless something in between resets it.
        mlTimeout = mlTimeout * 60
        iRetVal = GsmInitialize(0)

        If iRetVal = 0 Then
            iRetVal = GsmOpenSessionManager(msSessionAddress, 67, mlSessionHandleChild)
            If iRetVal = 0 Then
                iRetVal = GsmGetSession(mlSessionHandleChild, msGSMIDChild, msAuthServType, msAuthServName, msLanguage, msLogoffUrl, msLogoffTargetFrame, mlTimeout, msGSMExternalUserIDChild, msSessionKey)
                If iRetVal <> 0 Then
                    ' The code is stored before teardown; if GSMTerminateSession then fails,
                    ' its own code replaces this one. Teardown runs with the default mode, so
                    ' which session it ends follows miGSMMode.
                    GSMErrorMsg = iRetVal
                    GSMTerminateSession()
                    Return False
                End If
            Else
                GSMErrorMsg = iRetVal
                GSMTerminateSession()
                Return False
            End If
        Else
            GSMErrorMsg = iRetVal
            GSMTerminateSession()
            Return False
        End If
        Return bRetVal

        ' ErrorHandler
ErrorHandler:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
        Return False

    End Function

    ''' <summary>
    ''' Mode 0 means use miGSMMode. Mode 2 decrypts the encrypted command line. Any other mode
    ''' hashes the setup URL and encrypts a "GSH=" string built from it; a hash of ab12 and
    ''' extra parameters &amp;x=1 give "GSH=ab12&amp;x=1".
    ''' </summary>
    Private Function GSMCrypto(Optional ByVal gsmMode As Int16 = 0) As Boolean

        Dim bRetVal As Boolean = True
        Dim iRetVal As Integer

        If gsmMode = 0 Then
            gsmMode = miGSMMode
        End If

        ' This multiplies the same field as InitializeGSMChildSession, so running both scales
        ' the timeout twice (20 becomes 72000).
        mlTimeout = mlTimeout * 60

        iRetVal = GsmInitializeCryptography(mlSessionHandleCrypto)
        If iRetVal = 0 Then
            iRetVal = GsmImportKey(mlSessionHandleCrypto, msSessionKey)
            If iRetVal = 0 Then
                If gsmMode = 2 Then ' Launch Workflow in external system
                    iRetVal = GsmDecryptData(mlSessionHandleCrypto, msEncryptedCommandLine, msUnencryptedCommandLine)
                    If iRetVal <> 0 Then
                        GSMErrorMsg = iRetVal
                        bRetVal = False
                    End If
                    GsmTerminateCryptography(mlSessionHandleCrypto)
                Else ' Set up Workflow to be launched in host PSs
                    ' With no setup URL nothing is hashed, and msHashedURL keeps whatever
                    ' value it had.
                    If msExtSystemSetupURL <> vbNullString Then
                        iRetVal = GsmCreateHash(mlSessionHandleCrypto, msExtSystemSetupURL, msHashedURL)
                    End If
                    If iRetVal = 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object msHashedURL. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If msExtSystemTypeParent = "SIGNATURE" Then
                            ' For the SIGNATURE type the unencrypted parameters go between the
                            ' hash and the additional parameters.
                            iRetVal = GsmEncryptData(mlSessionHandleCrypto, "GSH=" & msHashedURL & msGSMUnencryptedParms & msGSMEncryptedAddlParms, msEncryptedHashedURL)
                        Else
                            iRetVal = GsmEncryptData(mlSessionHandleCrypto, "GSH=" & msHashedURL & msGSMEncryptedAddlParms, msEncryptedHashedURL)
                        End If
                    End If
                    If iRetVal <> 0 Then
                        GSMErrorMsg = iRetVal
                        bRetVal = False
                        GsmTerminateCryptography(mlSessionHandleCrypto)
                    Else
                        iRetVal = GsmTerminateCryptography(mlSessionHandleCrypto)
                    End If
                End If
            Else
                GSMErrorMsg = iRetVal
                bRetVal = False
                GsmTerminateCryptography(mlSessionHandleCrypto)
            End If
        Else
            GSMErrorMsg = iRetVal
            bRetVal = False
        End If

        Return bRetVal

    End Function

    ''' <summary>
    ''' Mode 0 means use miGSMMode. Mode 2 ends the child session and any other mode ends the
    ''' parent. Each path runs end session, close manager and terminate in that order, stops at
    ''' the first nonzero code and stores it in GSMErrorMsg.
    ''' </summary>
    Public Function GSMTerminateSession(Optional ByVal gsmMode As Int16 = 0) As Boolean

        Dim bRetVal As Boolean = False
        Dim lReturnCode As Long

        If gsmMode = 0 Then
            gsmMode = miGSMMode
        End If

        If gsmMode = 2 Then
            lReturnCode = GsmEndSession(mlSessionHandleChild, msGSMIDChild)
            If lReturnCode = 0 Then
                lReturnCode = GsmCloseSessionManager(mlSessionHandleChild)
                If lReturnCode = 0 Then
                    lReturnCode = GsmTerminate()
                    If lReturnCode = 0 Then
                        bRetVal = True
                    Else
                        GSMErrorMsg = lReturnCode
                    End If
                Else
                    GSMErrorMsg = lReturnCode
                End If
            Else
                GSMErrorMsg = lReturnCode
            End If
        Else
            ' When child and parent share one handle, only the parent handle is cleared.
            ' Nothing is ended or closed, and the function returns False without setting a
            ' message.
            If mlSessionHandleChild = mlSessionHandleParent Then
                'We are overriding this feature in the launch workflow in external system falls clause
                'identifying the child and parent as the same is unnecessary. We rewrote this code so that
                'we dont need to sorrt out the thousands of parent references that were changed to child
                'references by them. We dont want to have to go down that path again.
                mlSessionHandleParent = 0
            Else
                lReturnCode = GsmEndSession(mlSessionHandleParent, msGSMIDParent)
                If lReturnCode = 0 Then
                    lReturnCode = GsmCloseSessionManager(mlSessionHandleParent)
                    If lReturnCode = 0 Then
                        lReturnCode = GsmTerminate()
                        If lReturnCode = 0 Then
                            bRetVal = True
                        Else
                            GSMErrorMsg = lReturnCode
                        End If
                    Else
                        GSMErrorMsg = lReturnCode
                    End If
                Else
                    GSMErrorMsg = lReturnCode
                End If
            End If
        End If

        Return bRetVal

    End Function

    ''' <summary>
    ''' DELETE clears this station's rows for the child external system, and INSERT adds one row
    ''' for the current context. Any other activity returns False. There is no Catch, so
    ''' conversion and database errors reach the caller.
    ''' </summary>
    Private Function InsertActiveStations(ByVal sActivity As String) As Boolean

        Dim sStationID As String = String.Empty
        Dim sqlExe As StringBuilder = New StringBuilder()
        Dim List As List(Of SmartParam) = New List(Of SmartParam)()
        Dim bRet As Boolean = False

        Try
            sStationID = GetStationID()
            If UCase(sActivity) = "DELETE" Then
                ' The delete is keyed by the child external system ID and this station.
                DeleteActiveStationRecords(Convert.ToString(mlExtSystemIDChild), sStationID)
                bRet = True
                ' Exit Try leaves through the empty Finally with bRet already True.
                Exit Try
            End If
            If UCase(sActivity) = "INSERT" Then
                Dim patientId As Guid
                If msNGPersonID <> vbNullString Then
                    ' Only a 36-character value, the hyphenated GUID form, is converted;
                    ' anything else leaves patientId at its default. A 36-character value that
                    ' is not a GUID raises a FormatException.
                    If msNGPersonID.Trim().Length = 36 Then
                        patientId = New Guid(msNGPersonID)
                    End If
                End If
                Dim encounterId As Guid
                ' The encounter ID is trimmed with no prior empty check, so it must be a
                ' string, not Nothing, when INSERT runs.
                If msNGEncounterID.Trim().Length = 36 Then
                    encounterId = New Guid(msNGEncounterID)
                Else
                    encounterId = Nothing
                End If

                List.Add(New SmartParam("@station_id", sStationID, ParameterDirection.Input))
                List.Add(New SmartParam("@enterprise_id", msGSMEnterpriseID, ParameterDirection.Input))
                List.Add(New SmartParam("@practice_id", msGSMPracticeID, ParameterDirection.Input))
                List.Add(New SmartParam("@person_id", patientId, ParameterDirection.Input))
                ' The user ID must be a numeric string, because Convert.ToInt32 raises on
                ' anything else.
                List.Add(New SmartParam("@user_id", Convert.ToInt32(msGSMNGUserID), ParameterDirection.Input))
                List.Add(New SmartParam("@enc_id", encounterId, ParameterDirection.Input))
                List.Add(New SmartParam("@product_id", Convert.ToString(mlExtSystemIDChild), ParameterDirection.Input))
                List.Add(New SmartParam("@function_name", msNameOfFunction, ParameterDirection.Input))
                List.Add(New SmartParam("@function_type", msTypeOfFunction, ParameterDirection.Input))
                'COR-9717: The purpose of this change is if there is an active Windows session opened by ESP we will insert the token id into
                'the active_Station table so that the stations that are launched via Siemens will have access to the ESP session that is current
                List.Add(New SmartParam("@jsession_id", msSamlToken, ParameterDirection.Input))

                sqlExe.Append("INSERT INTO active_stations ( ")
                sqlExe.Append("station_id, enterprise_id, practice_id, person_id, ")
                sqlExe.Append("user_id, enc_id, product_id, function_name, function_type, create_timestamp, modify_timestamp, jsession_id ")
                sqlExe.Append(") VALUES (")
                sqlExe.Append("@station_id, @enterprise_id, @practice_id, @person_id, ")
                ' Both timestamps come from the database server clock, not the workstation.
                sqlExe.Append("@user_id, @enc_id, @product_id, @function_name, @function_type, GETDATE(), GETDATE(), @jsession_id ")
                sqlExe.Append(") ")

                ' The client is late-bound through Object, which Option Strict Off permits.
                ' Using disposes it after the single statement.
                Using objDb As Object = UserSecurityDBClient.GetDatabaseClient()
                    objDb.ExecuteNonQuery(sqlExe.ToString(), List.ToArray())
                End Using

                bRet = True

            End If
        Finally

        End Try
        InsertActiveStations = bRet

    End Function

End Class
