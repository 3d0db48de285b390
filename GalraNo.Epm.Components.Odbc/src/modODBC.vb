Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports System.Runtime
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Epm.Collections

Module modODBC
    'API to retrieve temp path
    Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    'API to retrieve a name for a temp file
    Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

    'API to retrieve the system directory
    Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public gsWindowsDirectory As String = String.Empty

    Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
    Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Declare Function GlobalSize Lib "kernel32" (ByVal hMem As Integer) As Integer
    Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    Public gsCurrentDate As String = String.Empty
    Public gsPracticeID As String = String.Empty  'used to replace data-entered PatientID
    Public gsCountryKey As String = String.Empty

    ' odbc declarations :

    ' common return value for most functions
    Public Const SHOW_NONE As Short = 0         'must be 0 or this constant won't work)
    Public Const SHOW_WARNINGS As Short = 1     'must be 1 or this constant won't work
    Public Const SHOW_SQL As Short = 4          'Show image of SQL
    Public Const SHOW_SQL_ERRORS As Short = 8   'Show SQL error message
    Public Const DBMAXCONTROLS As Short = 410

    ' various constants originally supposed to be in sql.h
    ' but is not there (SQL for Windows is not shipped with MSVC++)

    '!* SQLDriverConnect Option
    Public Const SQL_DRIVER_NOPROMPT As Short = 0
    Public Const SQL_DRIVER_COMPLETE As Short = 1

    '!* SQL_AUTOCOMMIT Options
    Public Const SQL_AUTOCOMMIT As Short = 102
    Public Const SQL_AUTOCOMMIT_OFF As Short = 0
    Public Const SQL_AUTOCOMMIT_ON As Short = 1

    Public Const SQL_ODBC_CURSORS As Short = 110

    Public Const SQL_CUR_USE_IF_NEEDED As Short = 0
    Public Const SQL_CUR_USE_ODBC As Short = 1
    Public Const SQL_CUR_USE_DRIVER As Short = 2

    Public Const SQL_ROW_SUCCESS As Short = 0
    Public Const SQL_ROW_DELETED As Short = 1
    Public Const SQL_ROW_UPDATED As Short = 2
    Public Const SQL_ROW_NOROW As Short = 3
    Public Const SQL_ROW_ADDED As Short = 4
    Public Const SQL_ROW_ERROR As Short = 5

    '!* INFO constants
    Public Const SQL_SERVER_NAME As Short = 13
    Public Const SQL_DATABASE_NAME As Short = 16
    Public Const SQL_DBMS_NAME As Short = 17
    Public Const SQL_DBMS_VER As Short = 18

    Public Const SQL_DATA_AT_EXEC As Short = -2
    Public Const SQL_NTS As Short = -3

    '!* Default conversion code for SQLBindParam
    Public Const SQL_DEFAULT_PARAM As Short = -5

    '!* parameter types
    Public Const SQL_PARAM_TYPE_UNKNOWN As Short = 0
    Public Const SQL_PARAM_INPUT As Short = 1
    Public Const SQL_PARAM_INPUT_OUTPUT As Short = 2
    Public Const SQL_RESULT_COL As Short = 3
    Public Const SQL_PARAM_OUTPUT As Short = 4

    Public gbSuppressMessageBox As Boolean

    'Set the SourceApp for the component
    Public geSourceApp As SourceApplication

    Public geDBMS As DBMSList

#Region "Odbc API Module"

    '!*************************************************************************
    '!* Data Types
    '!*************************************************************************
    '; // Standard SQL datatypes, using ANSI type names
    Public Const SQL_CHAR As Short = 1
    Public Const SQL_C_CHAR As Short = 1
    Public Const SQL_VARCHAR As Short = 12
    Public Const SQL_LONGVARCHAR As Short = (-1)
    Public Const SQL_C_BINARY As Short = (-2)
    Public Const SQL_LONGVARBINARY As Short = (-4)

    Public Const SQL_CLOSE As Short = 0
    Public Const SQL_DROP As Short = 1

    Public Const SQL_COMMIT As Short = 0
    Public Const SQL_ROLLBACK As Short = 1

    '!* Function return codes
    Declare Function SQLAllocConnect Lib "odbc32.dll" (ByVal env As Integer, ByRef Hdbc As Integer) As Short
    Declare Function SQLAllocEnv Lib "odbc32.dll" (ByRef env As Integer) As Short
    Declare Function SQLAllocStmt Lib "odbc32.dll" (ByVal Hdbc As Integer, ByRef Hstmt As Integer) As Short

    Declare Function SQLBindParameter Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal ipar As Short, ByVal fParamType As Short, ByVal fCType As Short, ByVal fSqlType As Short, ByVal cbColDef As Integer, ByVal ibScale As Short, ByRef rgbValue As Byte, ByVal cbValueMax As Integer, ByRef pcbValue As Integer) As Short
    Declare Function SQLBindParameter Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal ipar As Short, ByVal fParamType As Short, ByVal fCType As Short, ByVal fSqlType As Short, ByVal cbColDef As Integer, ByVal ibScale As Short, ByRef rgbValue As Integer, ByVal cbValueMax As Integer, ByRef pcbValue As Integer) As Short

    Declare Function SQLConnect Lib "odbc32.dll" (ByVal Hdbc As Integer, ByVal Server As String, ByVal serverlen As Short, ByVal uid As String, ByVal uidlen As Short, ByVal pwd As String, ByVal pwdlen As Short) As Short
    Declare Function SQLDescribeCol Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal ColNum As Short, ByVal colname As String, ByVal BufLen As Short, ByRef colnamelen As Short, ByRef dtype As Short, ByRef dl As Integer, ByRef ds As Short, ByRef n As Short) As Short
    Declare Function SQLDisconnect Lib "odbc32.dll" (ByVal Hdbc As Integer) As Short
    ' per Microsoft support:
    Declare Function SQLError Lib "odbc32.dll" (ByVal env As Integer, ByVal Hdbc As Integer,
               ByVal Hstmt As Integer, ByVal SQLState As String, ByRef NativeError As Integer,
               ByVal Buffer As String, ByVal BufLen As Short, ByRef Outlen As Short) As Short
    Declare Function SQLExecDirect Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal sqlString As String, ByVal sqlstrlen As Integer) As Short
    Declare Function SQLFetch Lib "odbc32.dll" (ByVal Hstmt As Integer) As Short
    Declare Function SQLFreeConnect Lib "odbc32.dll" (ByVal Hdbc As Integer) As Short
    Declare Function SQLFreeEnv Lib "odbc32.dll" (ByVal env As Integer) As Short
    Declare Function SQLFreeStmt Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal EndOption As Short) As Short
    Declare Function SQLNumResultCols Lib "odbc32.dll" (ByVal Hstmt As Integer, ByRef NumCols As Short) As Short
    Declare Function SQLRowCount Lib "odbc32.dll" (ByVal Hstmt As Integer, ByRef pcrow As Integer) As Short
    Declare Function SQLTransact Lib "odbc32.dll" (ByVal Henv As Integer, ByVal Hdbc As Integer, ByVal fType As Short) As Short

    Declare Function SQLColumns Lib "odbc32.dll" (ByVal lHstmt As Integer, ByVal sTableQualifier As String, ByVal iTableQualifier As Short, ByVal sTableOwner As String, ByVal iTableOwner As Short, ByVal sTableName As String, ByVal iTableName As Short, ByVal lColumnName As String, ByVal iColumnName As Short) As Short

    Declare Function SQLDriverConnect Lib "odbc32.dll" (ByVal Hdbc As Integer, ByVal hWnd As Integer, ByVal szCSIn As String, ByVal cbCSIn As Short, ByVal szCSOut As String, ByVal cbCSMax As Short, ByRef cbCSOut As Short, ByVal F As Short) As Short
    Declare Function SQLGetData Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal Col As Short, ByVal wConvType As Short, ByVal lpbBuf As String, ByVal dwbuflen As Integer, ByRef lpcbout As Integer) As Short
    Declare Function SQLGetInfo Lib "odbc32.dll" (ByVal Hdbc As Integer, ByVal fInfoType As Short, ByVal szInfo As String, ByVal cbInfoMax As Short, ByRef cbInfoOut As Short) As Short
    Declare Function SQLParamData Lib "odbc32.dll" (ByVal Hstmt As Integer, ByRef prgbValue As Integer) As Short
    Declare Function SQLPutData Lib "odbc32.dll" (ByVal Hstmt As Integer, ByRef rgbValue As Byte, ByVal cbValue As Integer) As Short
    Declare Function SQLSetConnectOption Lib "odbc32.dll" (ByVal Hdbc As Integer, ByVal fOption As Short, ByVal vParam As Integer) As Short
    Declare Function SQLSetStmtAttr Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal Attr As Short, ByVal Value As Integer, ByVal ValueLen As Short) As Short
    Declare Function SQLGetDiagRec Lib "odbc32.dll" (ByVal hType As Short, ByVal Hstmt As Integer, ByVal RecNum As Short, ByVal SQLState As String, ByVal NativeErr As String, ByVal MsgTxt As String, ByVal BufLen As Short, ByVal pTxt As Integer) As Short
    Declare Function SQLNativeSql Lib "odbc32.dll" (ByVal Hdbc As Integer, ByVal szSqlStrIn As String, ByVal cbSqlStrIn As Integer, ByVal szSqlStr As String, ByVal cbSqlStrMax As Integer, ByRef pcbSqlStr As Integer) As Short

    'Declare the SQLProcedureColumns function:
    Declare Function SQLProcedureColumns Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal szProcQualifier As Integer, ByVal cbProcQualifier As Integer, ByVal szProcOwner As Integer, ByVal cbProcOwner As Integer, ByVal szProcName As String, ByVal cbProcName As Integer, ByVal szColumnName As Integer, ByVal cbColumnName As Integer) As Short
    Declare Function SQLProcedureColumns Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal szProcQualifier As Integer, ByVal cbProcQualifier As Integer, ByVal szProcOwner As String, ByVal cbProcOwner As Integer, ByVal szProcName As String, ByVal cbProcName As Integer, ByVal szColumnName As Integer, ByVal cbColumnName As Integer) As Short

    Public Const SQL_POSITION As Short = 0
    Public Const SQL_REFRESH As Short = 1
    Public Const SQL_UPDATE As Short = 2
    Public Const SQL_DELETE As Short = 3
    '* Function Prototypes
    Declare Function SQLSetPos Lib "odbc32.dll" (ByVal Hstmt As Integer, ByVal iRow As Short, ByVal fRefresh As Short, ByVal fLock As Short) As Short

    Public Const SQL_Error As Short = (-1)
    Public Const SQL_INVALID_HANDLE As Short = (-2)
    Public Const SQL_NEED_DATA As Short = (99)
    Public Const SQL_NO_DATA As Short = (100)
    Public Const SQL_SUCCESS As Short = 0
    Public Const SQL_SUCCESS_WITH_INFO As Short = 1
    Public Const SQL_STILL_EXECUTING As Short = 2
    Public Const SQL_HANDLE_STMT As Short = 3     '* Handle types */
    Public Const SQL_NO_TOTAL As Short = (-4)

    Public Const SQL_ATTR_ROW_ARRAY_SIZE As Short = 27

    Public Const SQL_GETDATA_EXTENSIONS As Short = 81

    Public Const SQL_GD_BLOCK As Short = 4

    Public Const SQL_LOCK_NO_CHANGE As Short = 0
    Public Const SQL_LOCK_EXCLUSIVE As Short = 1
    Public Const SQL_LOCK_UNLOCK As Short = 2

    Public Const SQL_ASYNC_ENABLE As Short = 4

    Public Const SQL_ASYNC_ENABLE_OFF As Short = 0
    Public Const SQL_ASYNC_ENABLE_ON As Short = 1

#End Region

#Region "ODBC Datetime functions"

    Public Const SQL_FN_NOW As String = "getdate()"
#End Region

    Public Const NULL_POINTER As Short = 0

    Public Function CounterSequence(ByVal sInput As String, ByVal iLength As Short, _
            ByVal bIncludePrefix As Boolean, ByVal iIterations As Short, ByVal sPrefix As String) As String
        'Prefix string length should not include prefix character(s)
        Dim iCount As Short, sTemp As String = String.Empty

        If bIncludePrefix Then
            iLength -= 7
        End If
        sTemp = Right(sInput, iLength)
        If (IsNumeric(sTemp)) Then
            For iCount = 1 To iIterations
                sTemp = CStr(CInt(sTemp) + 1)
            Next iCount
            If bIncludePrefix Then
                CounterSequence = sPrefix & sTemp
            Else
                CounterSequence = sTemp
            End If
        Else
            CounterSequence = Nothing
        End If
    End Function

    Public Function StripLeadingZeros(ByVal sInput As String) As String
        Dim i, iLength As Short

        iLength = CShort(Len(sInput))
        For i = 1 To iLength
            If Mid(sInput, i, 1) <> "0" Then Exit For
        Next i
        If i <= iLength Then
            StripLeadingZeros = Right(sInput, iLength - i + 1)
        Else
            StripLeadingZeros = Nothing
        End If
    End Function

    Public Function String_parse(ByVal Text As String, ByVal separator As String, ByVal From As Short,
                                 ByVal thru As Short) As String
        Dim i As Short
        Dim top As Short
        Dim real_from As Short
        Dim Result As String = String.Empty
        Dim real_thru As Short

        String_parse = Nothing

        If Text = Nothing Then Exit Function
        If separator = Nothing Then Exit Function

        '. Adjust the from and thru values.
        If From <= 0 Then From = 1
        If thru < From Then thru = From

        '. Find the beginning of the string.
        If From >= 2 Then
            real_from = 1

            For i = 1 To From - 1
                top = InStr(real_from, Text, separator)

                If top = 0 Then Exit For

                real_from = top + 1

            Next i

            If top = 0 Then
                String_parse = Nothing
                Exit Function
            End If

        End If

        '. See if we want everything through the end.
        top = InStr(1, Text, separator)

        'when not found , result = text; when found :
        If top = 0 Then
            String_parse = Text

        Else

            If From = 1 And From = thru Then

                ' special case
                'return just the first item
                If top = 1 Then
                    'return nullstring, item is empty string
                    String_parse = Nothing
                Else
                    'return first listitem (which is=? , ""  though len = 1 )
                    String_parse = Left(Text, top - 1)
                End If

            Else

                '. Find the starting item.
                real_from = 1

                For i = 1 To From - 1
                    top = InStr(real_from, Text, separator)

                    If top = 0 Then Exit For

                    real_from = top + 1

                Next i

                ' we must now move the pointer 1 position to the right!
                If top Then
                    '. See if we want everything to the end of the text.
                    If From = thru Then

                        '. Get to the end of the desired text.
                        top = InStr(real_from, Text, separator)
                        If top = 0 Then top = Len(Text) + 1
                        Result = Left$(Text, top - 1)
                        '. Remove the leading sections.
                        String_parse = Right$(Result, top - real_from)

                    Else

                        ' we want to read more than one item
                        'we move the pointer 1 position to the right

                        real_thru = top + 1

                        If From = 1 Then From = 2

                        ' we adjusted real_from previously to start at the second item
                        'but don't forget to adjust real_thru too!

                        For i = From To thru
                            top = InStr(real_thru, Text, separator)
                            If top = 0 Then

                                top = Len(Text) + 1
                                Exit For
                            End If
                            real_thru = top + 1
                        Next i

                        If top = 0 Then top = Len(Text) + 1
                        Result = Left$(Text, top - 1)

                        ' the correct collected items start at real_from !
                        ' the startpos may have to be adjusted...
                        String_parse = Right$(Result, top - real_from)

                    End If

                End If

            End If

        End If

    End Function
    Public Function QPTrim(ByVal sInput As String) As String
        'Give this function a C string pointer, and it returns a VB string,
        If (Not String.IsNullOrEmpty(sInput)) AndAlso sInput.Length > 0 Then
            Dim ind As Integer = sInput.IndexOf(ControlChars.NullChar)
            If ind > -1 Then
                If ind = 0 Then
                    Return String.Empty
                Else
                    Return sInput.Substring(0, ind).Trim()
                End If
            Else
                Return sInput.Trim()
            End If
        Else : Return String.Empty
        End If
    End Function
    'Pass this an error object and it will raise the error
    Public Sub RaiseError(ByVal oError As ErrObject)
        With oError
            .Raise(Microsoft.VisualBasic.Err.Number, .Source, Microsoft.VisualBasic.Err.Description, .HelpFile, .HelpContext)
        End With
    End Sub

    Public Function GetControlData(ByVal oTrans As Object, ByVal iFormat As TransTypeFormat) As String
        Dim i As Integer
        Dim iHours As Integer
        Dim s As String = String.Empty
        Dim sControlType As String = String.Empty

        sControlType = TypeName(oTrans).Trim().ToUpper().Replace("MITAREX", "NGEPMC")

        Select Case sControlType
            Case "LABEL", "NGEPMCLABEL"
                s = oTrans.Text
            Case "SIDTEDIT", "MMDATECOMBO", "NGEPMCDATECOMBO"
                If InStr(1, oTrans.Text, "_") > 0 Then
                    s = String.Empty
                Else
                    s = oTrans.Text
                End If
            Case "SILGEDIT", "SIDBEDIT", "NGEPMCMASKEDTEXTBOXEX", "NGEPMCMASKEDLONGBOXEX", "NGEPMCMASKEDDOUBLEBOXEX", "NGEPMCMASKEDNUMERICBOXEX"
                s = oTrans.RawData
            Case "SICREDIT", "NGEPMCMASKEDCURRENCYBOXEX"
                If oTrans.Text.Trim.Length = 0 Then
                    s = String.Empty
                ElseIf VB6.Format(oTrans.Text, "########0.00") = "0.00" Then
                    s = "0"
                Else
                    s = oTrans.RawData
                End If
            Case "TEXTBOX", "SSSPIN", "NUMERICUPDOWN", "SSDROPDOWNEDIT", "NGEPMCSPINNER", "NGEPMCDROPDOWNEDIT", "MASKEDTEXTBOX"
                s = oTrans.Text
            Case "MASKEDBOX"
                s = oTrans.ClipText
            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                If oTrans.ListIndex = -1 Then
                    s = String.Empty
                Else
                    If oTrans.ListItems.Item(oTrans.ListIndex) IsNot Nothing Then
                        If oTrans.CheckList Then
                            For i = 0 To oTrans.ListItems.Count - 1
                                If oTrans.ListItems.Item(i).Selected Then
                                    If String.IsNullOrEmpty(s) Then
                                        s = String_parse(oTrans.ListItems.Item(i).TagVariant, vbTab, 1, 1)
                                    Else
                                        s = s + ";" + String_parse(oTrans.ListItems.Item(i).TagVariant, vbTab, 1, 1)
                                    End If
                                End If
                            Next i
                        Else
                            s = String_parse(oTrans.ListItems.Item(oTrans.ListIndex).TagVariant, vbTab, 1, 1)
                        End If
                    End If
                End If
            Case "SITMEDIT"
                iHours = oTrans.FmtHours
                oTrans.FmtHours = 2
                If oTrans.Value = -1 Then
                    s = String.Empty
                Else
                    s = oTrans.RawData
                End If
                oTrans.FmtHours = iHours
            Case "CHECKBOX", "NGEPMCCHECKBOX"
                If CType(oTrans, System.Windows.Forms.CheckBox).Checked Then
                    s = "Y"
                Else
                    s = "N"
                End If
            Case Else
                s = String.Empty
        End Select

        s = FormatQuotesBase(CheckSingleQuotes(s), iFormat)
        Return s

    End Function

    Public Function FormatQuotesBase(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String
        Dim s As String = String.Empty

        If CInt(iFormat \ 1000) = 4 Then
            Select Case CInt(iFormat Mod 1000)
                Case TransTypeFormat.siDEFAULT, TransTypeFormat.siFORMATS_ONLY
                    s = QPTrim(sInput)
                    If s.Length = 0 OrElse s = "NULL" Then
                        s = "NULL"
                    Else
                        s = "'" & sInput & "'"
                    End If
                Case TransTypeFormat.siTEXTPLAIN
                    s = "'" & sInput & "'"
                    If s = "''" OrElse s = "'NULL'" Then
                        s = "NULL"
                    Else
                        s = "'" & sInput & "'"
                    End If
                Case TransTypeFormat.SITMEDIT, TransTypeFormat.SILGEDIT, TransTypeFormat.siCURRNONEGA, TransTypeFormat.SICREDIT, TransTypeFormat.siFORMATS_FULL_DOLLAR, TransTypeFormat.mmFormatNumericNoSpaces99
                    s = QPTrim(FormatBase(sInput, iFormat, False))
                    If s.Length = 0 OrElse s = "NULL" Then
                        s = "NULL"
                    End If
                    s = NumericLiteral(s)
                Case Else
                    s = QPTrim(FormatBase(sInput, iFormat, False))
                    If s.Length = 0 OrElse s = "NULL" Then
                        s = "NULL"
                    Else
                        s = "'" & s & "'"
                    End If
            End Select
        Else
            Select Case iFormat Mod 1000
                Case TransTypeFormat.siDEFAULT
                    s = "'" & QPTrim(sInput) & "'"
                Case TransTypeFormat.siTEXTPLAIN
                    s = "'" & sInput & "'"
                Case TransTypeFormat.siFORMATS_ONLY
                    s = QPTrim(sInput)
                    If s.Length = 0 OrElse s = "NULL" Then
                        s = "NULL"
                    Else
                        s = "'" & s & "'"
                    End If
                Case TransTypeFormat.SITMEDIT, TransTypeFormat.SILGEDIT, TransTypeFormat.siCURRNONEGA, TransTypeFormat.SICREDIT, TransTypeFormat.siFORMATS_FULL_DOLLAR
                    s = QPTrim(FormatBase(sInput, iFormat, False))
                    If s.Length = 0 Then s = "NULL"
                    s = NumericLiteral(s)
                Case Else
                    s = "'" & QPTrim(FormatBase(sInput, iFormat, False)) & "'"
            End Select
        End If

        Return s

    End Function

    Private Function AddQuotes(ByVal sInput As String) As String
        Return "'" & sInput & "'"
    End Function

    'Numbers and NULL are passed through as they are; any other text is emitted as a quoted literal
    Private Function NumericLiteral(ByVal sValue As String) As String
        Dim dValue As Decimal
        If sValue = "NULL" OrElse Decimal.TryParse(sValue, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValue) Then
            Return sValue
        End If
        Return AddQuotes(CheckSingleQuotes(sValue))
    End Function
    Public Function CheckSingleQuotes(ByVal sString As String) As String
        Dim iLoop, iCurPos, iLen As Integer
        Dim sNewString As String = String.Empty

        iCurPos = 1
        sNewString = Nothing
        iLen = Len(sString)
        Do
            iLoop = InStr(iCurPos, sString, "'")
            If iLoop = 0 Then Exit Do
            sNewString = sNewString & Mid(sString, iCurPos, iLoop - iCurPos + 1) & "'"
            iCurPos = iLoop + 1
        Loop

        sNewString = sNewString & Mid(sString, iCurPos, iLen - iCurPos + 1)
        CheckSingleQuotes = sNewString
    End Function

    Public Function TimeZoneEnabled(ByVal sDSN As String, ByVal sDBUser As String, ByVal sDBPassword As String,
                                     ByRef cTZHelper As TimeZoneDbHelper.Instance) As Boolean
        Dim bTimeZoneEnabled As Boolean = False

        Try
            If TimeZoneDbHelper.TimeZonesEnabled Then
                bTimeZoneEnabled = True
            Else
                bTimeZoneEnabled = False
            End If

            cTZHelper = Nothing
        Catch ex As Exception
            Dim cTZTempHelper As GalraNo.Data.TimeZoneDbHelper.Instance = Nothing
            cTZTempHelper = GalraNo.Data.TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, sDSN, sDBUser, sDBPassword)
            If cTZTempHelper.TimeZonesEnabled Then
                bTimeZoneEnabled = True
            Else
                bTimeZoneEnabled = False
            End If
            cTZHelper = cTZTempHelper  'set TZ Helper reference in case we look up a _TZ field in a View
        End Try

        Return bTimeZoneEnabled

    End Function

    '*******************************************************************************
    'FUNCTION:  FormatBase
    'PURPOSE:   Format the input string retrieved from ePM database into user views
    '           based on the format type
    'PARAMETER: IN sItem    - input string
    '           IN iType    - format type
    '           IN bSwitch  - True for database to view, False for view to database
    'RETURNS:   Formatted string for user views
    '*******************************************************************************
    'DTP_IGNORE
    Public Function FormatBase(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String
        Dim iPos, iYears, iMonths As Short
        Dim sTemp, sTemp2 As String
        Dim sDayOfWeek As String
        Dim oServerTime, oLocalTime As ServerDateTime

        sTemp = sItem
        sTemp2 = String.Empty

        On Error Resume Next
        Select Case (iType Mod 1000)
            Case TransTypeFormat.siDEFAULT, TransTypeFormat.siTEXTPLAIN
                'do nothing

            Case TransTypeFormat.mmFormatDateBizDocsList, TransTypeFormat.mmFormatDate    'ccyymmdd to mm/dd/ccyy
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4)
                    If Trim(sItem) = "//" Then sItem = Nothing
                Else
                    sItem = Mid(sTemp, 7, 4) & Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                End If

            Case TransTypeFormat.mmFormatDateViewData      'ccyymmdd to mm/dd/ccyy  (Dayname)
                If bSwitch Then
                    Select Case CType(FormatBase(sTemp, TransTypeFormat.mmFormatDateChar8, True), DateTime).DayOfWeek
                        Case 0 : sDayOfWeek = "Sun"
                        Case 1 : sDayOfWeek = "Mon"
                        Case 2 : sDayOfWeek = "Tue"
                        Case 3 : sDayOfWeek = "Wed"
                        Case 4 : sDayOfWeek = "Thu"
                        Case 5 : sDayOfWeek = "Fri"
                        Case 6 : sDayOfWeek = "Sat"
                        Case Else : sDayOfWeek = Nothing
                    End Select
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & sDayOfWeek & ")"
                    If Trim(sItem) = "//" Then sItem = Nothing
                Else
                    sItem = Mid(sTemp, 7, 4) & Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                End If

            Case TransTypeFormat.mmFormatDateChar6
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then sItem = Nothing
                Else
                    sItem = "19" & Mid(sTemp, 7, 2) & Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                    Err.Raise(-2147221504, "NGEPMODBC::modODBC", "Internal coding error." & vbCrLf & "This format is no longer supported.")
                End If

            Case TransTypeFormat.mmFormatDateChar8                          'ccyymmdd to mm/dd/ccyy
                sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4)
                If Trim(sItem) = "//" Then sItem = Nothing

            Case TransTypeFormat.mmFormatTimeChar4
                If bSwitch Then
                    DBFormatConvertTime(sTemp, sItem)
                Else
                    If Mid(sTemp, 2, 1) = ":" Then sTemp = " " & sTemp   'Pad single-digit hour
                    If Len(Trim(sTemp)) = 5 And _
                            (Mid(Trim(sTemp), 5, 1) = "A" Or Mid(Trim(sTemp), 5, 1) = "P") Then
                        sTemp = Mid(Trim(sTemp), 1, 2) & ":" & Mid(Trim(sTemp), 3, 2) & " " & Mid(Trim(sTemp), 5, 1)
                    End If
                    If Mid(sTemp, 1, 2) = "12" And Mid(sTemp, 7, 1) = "A" Then
                        sItem = "00" & Mid(sTemp, 4, 2)
                    ElseIf Mid(sTemp, 1, 2) = "12" And Mid(sTemp, 7, 1) = "P" Then
                        sItem = "12" & Mid(sTemp, 4, 2)
                    ElseIf Mid(sTemp, 1, 2) <= "11" And Mid(sTemp, 7, 1) = "A" Then
                        sItem = Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                    ElseIf sTemp <> Nothing Then
                        sItem = Str(Val(Mid(sTemp, 1, 2)) + 12) & Mid(sTemp, 4, 2)
                    End If
                End If

            'PatientID, FinanceID, InsurerID
            Case TransTypeFormat.mmFormatNumericNoSpaces
                sTemp = Trim(sTemp)
                If bSwitch Then
                    sItem = StripLeadingZeros(Right(sTemp, 9))
                Else
                    sTemp = StripLeadingZeros(Right(sTemp, 9))
                    sItem = gsPracticeID & New String("0", 9 - Len(sTemp)) & sTemp
                End If

            Case TransTypeFormat.mmFormatNumericNoSpacesReferrer
                sItem = Mid(Trim(sTemp), 4)

            Case TransTypeFormat.mmFormatPatientIDOnly
                sItem = StripLeadingZeros(sTemp)
            Case TransTypeFormat.mmFormatNumericNoSpaces10
                sTemp = Trim(sTemp)
                If bSwitch Then
                    sItem = StripLeadingZeros(sTemp)
                Else
                    sTemp = StripLeadingZeros(sTemp)
                    sItem = New String("0", 12 - Len(sTemp)) & sTemp
                End If

            Case TransTypeFormat.mmFormatNumericBlankForAsterisk
                sTemp = Trim(sTemp)
                If bSwitch Then
                    sItem = Left(sTemp, Len(sTemp) - 9) & "*" & StripLeadingZeros(Right(sTemp, 9))
                Else
                    iPos = InStr(1, sTemp, "*")
                    sTemp2 = Right(sTemp, Len(sTemp) - iPos)
                    If iPos > 0 Then
                        sItem = Left(sTemp, iPos - 1) & New String("0", 9 - Len(sTemp2)) & sTemp2
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.mmFormatCurrencyWithCommas
                If bSwitch Then
                    If sItem = Nothing Then
                        sItem = "$0.00"
                    Else
                        sItem = VB6.Format(sTemp, "$###,##0.00; -$###,##0.00")
                    End If
                End If

            Case TransTypeFormat.siCURRNONEGA
                If bSwitch Then
                    If sItem = Nothing Then
                        sItem = "$0.000"
                    Else
                        sItem = VB6.Format(sTemp, "$###,##0.000; -$###,##0.000")
                    End If
                Else
                    If InStr(1, sItem, ",") <> 0 Then
                        sItem = Replace(sItem, ",", "")
                    End If
                    If InStr(1, sItem, "$") <> 0 Then
                        sItem = Replace(sItem, "$", "")
                    End If
                End If

            Case TransTypeFormat.siCURRDROPDEC
                If bSwitch Then
                    If sItem <> Nothing Then
                        sItem = VB6.Format(sTemp, "$###,##0.00; -$###,##0.00")
                    End If
                End If

            Case TransTypeFormat.siCURRNOADJUST
                If bSwitch Then
                    If sItem = Nothing Then
                        sItem = "0"
                    Else
                        sItem = sTemp
                    End If
                Else
                    If sItem = Nothing Then
                        sItem = "0"
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.SICREDIT
                If bSwitch Then
                    sItem = VB6.Format(sTemp, "$###,##0.00; -$###,##0.00")
                Else    'Strip out commas
                    If InStr(1, sItem, ",") <> 0 Then
                        sItem = Replace(sItem, ",", "")
                    End If
                    If InStr(1, sItem, "$") <> 0 Then
                        sItem = Replace(sItem, "$", "")
                    End If
                End If

            Case TransTypeFormat.siCurrencyNoPrefix
                If bSwitch Then
                    sItem = VB6.Format(sTemp, "###,##0.00; -###,##0.00")
                End If

            Case TransTypeFormat.siCurrNoAdjustDollarSign
                If bSwitch Then
                    sItem = VB6.Format(sTemp, "$###,##0.00; \$\0\.\0\0")
                    If sItem = Nothing Then sItem = "$0.00"
                End If

            Case TransTypeFormat.mmFormatDateNullIsN
                If bSwitch Then
                    If sTemp = Nothing Then
                        sItem = "N"
                    End If
                Else
                    If sTemp = Nothing Then
                        sItem = "N"
                    End If
                End If

            Case TransTypeFormat.mmFormatDateNullYN
                If bSwitch Then
                    If sTemp = Nothing Then
                        sItem = "N"
                    Else
                        sItem = "Y"
                    End If
                End If

            Case TransTypeFormat.siCURRNULLCHECK, TransTypeFormat.mmFormatNotYBlank
                If bSwitch Then
                    If sTemp <> "Y" Then sItem = Nothing
                End If

            Case TransTypeFormat.siVariableTextFmt
                If bSwitch Then
                    If Len(Trim(sTemp)) < 12 Then
                        sTemp = Space(12 - Len(sTemp)) & sTemp
                        sTemp = Replace(sTemp, " ", "0")
                        sTemp = Replace(sTemp, ".", Nothing)
                    End If
                    sItem = Mid(sTemp, 1, 3) & "." & Mid(sTemp, 4, 3) & "." & Mid(sTemp, 7, 3) & "." & Mid(sTemp, 10, 3)
                    If Trim(sItem) = "..." Then sItem = Nothing
                End If

            Case TransTypeFormat.mmFormatNumericPartialAnon
                If bSwitch Then
                    If Len(sTemp) = 9 Then
                        sItem = "###-##-" & Mid(sTemp, 6, 4)
                    End If
                End If

            Case TransTypeFormat.mmFormatPhoneNoLead1
                If bSwitch Then
                    sItem = Mid(sTemp, 1, 3) & "-" & Mid(sTemp, 4, 2) & "-" & Mid(sTemp, 6, 4)
                    If Trim(sItem) = "--" Then sItem = Nothing
                Else
                    sItem = Mid(sTemp, 1, 3) & Mid(sTemp, 5, 2) & Mid(sTemp, 8, 4)
                End If

            Case TransTypeFormat.mmFormatPhoneNumberUS
                If bSwitch Then
                    sItem = "(" & Mid(sTemp, 1, 3) & ") " & Mid(sTemp, 4, 3) & "-" & Mid(sTemp, 7, 4)
                    If Trim(sItem) = "() -" Then sItem = Nothing
                Else
                    sItem = Mid(sTemp, 2, 3) & Mid(sTemp, 7, 3) & Mid(sTemp, 11, 4)
                End If

            Case TransTypeFormat.mmFormatCountryCode
                If bSwitch Then
                    If sTemp <> gsCountryKey Then
                        sItem = sTemp
                    Else
                        sItem = Nothing
                    End If
                End If

            Case TransTypeFormat.siTimeFull
                If bSwitch Then
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    DBFormatConvertTime(sTemp, sItem)
                End If

            Case TransTypeFormat.siDBTimeFull
                If bSwitch Then
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    DBFormatConvertTime(sTemp, sItem)
                    sItem = VB6.Format(sItem, "hhmm")
                End If

            Case TransTypeFormat.mmFormatDateDifferenceYrMo
                On Error Resume Next
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sTemp2 = sItem
                    If Trim(sItem) = "//" Then
                        sItem = Nothing
                    Else
                        iPos = DateDiff(DateInterval.Year, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sItem, 1, 5) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 1, 5) Then
                            sItem = Trim(Str$(iPos - 1))
                        Else
                            sItem = Trim(Str$(iPos))
                        End If
                        If Val(sItem) <= 0 Then
                            iPos = DateDiff(DateInterval.Month, CDate(sTemp2), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                            If Mid(sTemp2, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                                sItem = Trim(Str$(iPos - 1))
                            Else
                                sItem = Trim(Str$(iPos))
                            End If
                            If Val(sItem) = 1 Then
                                sItem = sItem & " mo."
                            ElseIf Val(sItem) = 0 Then
                                sItem = "< 1 mo."
                            Else
                                sItem = sItem & " mos."
                            End If
                        ElseIf Val(sItem) > 1 Then
                            sItem = sItem & " yrs."
                        Else
                            sItem = sItem & " yr."
                        End If
                    End If
                End If
                On Error GoTo 0

            Case TransTypeFormat.mmFormatDateDifferenceYrs
                On Error Resume Next
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sTemp2 = sItem
                    If Trim(sItem) = "//" Then
                        sItem = Nothing
                    Else
                        iPos = DateDiff(DateInterval.Year, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sItem, 1, 5) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 1, 5) Then
                            sItem = Trim(Str$(iPos - 1))
                        Else
                            sItem = Trim(Str$(iPos))
                        End If
                        If Val(sItem) <= 0 Then
                            iPos = DateDiff(DateInterval.Month, CDate(sTemp2), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                            If Mid(sTemp2, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                                sItem = Trim(Str$(iPos - 1))
                            Else
                                sItem = Trim(Str$(iPos))
                            End If
                            If Val(sItem) = 1 Then
                                sItem = "0"
                            ElseIf Val(sItem) = 0 Then
                                sItem = "0"
                            Else
                                sItem = "0"
                            End If
                        End If
                    End If
                End If
                On Error GoTo 0

            Case TransTypeFormat.mmFormatMMDifferenceMonths
                On Error Resume Next
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sTemp2 = sItem
                    If Trim(sItem) = "//" Then
                        sItem = Nothing
                    Else
                        iMonths = DateDiff(DateInterval.Month, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sTemp2, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then iMonths -= 1
                        iYears = CShort(iMonths \ 12)
                        iMonths = iMonths Mod 12
                        If iYears = 0 And iMonths = 0 Then
                            sItem = "< 1 mo."
                        Else
                            sItem = Trim(CStr(iYears))
                            If iYears = 0 Then
                                sItem = Nothing
                            ElseIf iYears = 1 Then
                                sItem = sItem & " yr."
                            Else
                                sItem = sItem & " yrs."
                            End If
                            If Val(iMonths) = 1 Then
                                sItem = sItem & " " & Trim(CStr(iMonths)) & " mo."
                            Else
                                sItem = sItem & " " & Trim(CStr(iMonths)) & " mos."
                            End If
                        End If
                    End If
                End If
                On Error GoTo 0

            Case TransTypeFormat.siAllowNumbers
                If bSwitch Then
                    Select Case Len(Trim(sTemp))
                        Case Is > 5
                            sItem = Mid(sTemp, 1, 5) & "-" & Mid(sTemp, 6, 4)
                        Case Else
                            sItem = sTemp
                    End Select
                Else
                    If InStr(sTemp, "-") > 0 Then
                        sItem = Mid(sTemp, 1, 5) & Mid(sTemp, 7, 4)
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.siCallingCardNo
                If bSwitch Then
                    Select Case Len(Trim(sTemp))
                        Case Is > 6
                            sItem = Mid(sTemp, 1, 5) & "-" & Mid(sTemp, 6, 4)
                        Case 6
                            sItem = UCase(Mid(sTemp, 1, 3) & " " & Mid(sTemp, 4, 3))
                        Case Else
                            sItem = sTemp
                    End Select
                Else
                    If InStr(sTemp, "-") > 0 Then
                        sItem = Mid(sTemp, 1, 5) & Mid(sTemp, 7, 4)
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.siCallingCardNoWOSpace
                If bSwitch Then
                    sItem = UCase(Mid(sTemp, 1, 3) & " " & Mid(sTemp, 4, 3))
                Else
                    sItem = sTemp
                End If

            Case TransTypeFormat.mmFormatNoneAdjust
                sItem = sTemp

            Case TransTypeFormat.mmFormatDateChar4, TransTypeFormat.mmFormatDateTimeDate    'ccyy-mm-dd to mm/dd/ccyy and back
                If bSwitch Then
                    sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 1, 4)
                    If Trim(sItem) = "//" Then sItem = Nothing
                Else
                    sItem = Mid(sTemp, 7, 4) & "-" & Mid(sTemp, 1, 2) & "-" & Mid(sTemp, 4, 2)
                End If

            Case TransTypeFormat.mmFormatTimeWithZone
                If bSwitch Then
                    oServerTime = New ServerDateTime(CDate(sTemp))
                    sItem = oServerTime.ToString("hh:mm t Z")
                    oServerTime = Nothing
                Else
                    oLocalTime = New ServerDateTime(CDate(sTemp))
                    sItem = oLocalTime.ToString("hh:mm t Z")
                    oLocalTime = Nothing
                End If

            Case TransTypeFormat.mmFormatDateGenericOut       'ccyy-mm-dd to mm/dd/yy
                If bSwitch Then
                    sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then sItem = Nothing
                Else
                    sItem = "19" & Mid(sTemp, 7, 2) & "-" & Mid(sTemp, 1, 2) & "-" & Mid(sTemp, 4, 2)
                    Err.Raise(-2147221504, "NGEPMODBC::modODBC", "Internal coding error." & vbCrLf & "This format is no longer supported.")
                End If

            Case TransTypeFormat.mmFormatDateTimeTime                       'ccyy-mm-dd hh:mm to h:mm A/P
                If bSwitch Then
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2))
                    DBFormatConvertTime(sTemp, sItem)
                End If

            Case TransTypeFormat.mmFormatDateTimeFullChar4, TransTypeFormat.mmFormatDateTimeDateTimeTZ, TransTypeFormat.mmFormatDateTimeDateTime
                If bSwitch Then
                    sTemp2 = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    DBFormatConvertTime(sTemp, sItem)
                    sItem = Mid(sTemp2, 6, 2) & "/" & Mid(sTemp2, 9, 2) & "/" & Mid(sTemp2, 1, 4) & " " & sItem
                    If Trim(sItem) = "//" Then sItem = Nothing
                End If

            Case TransTypeFormat.mmFormatDateSlashTimeFullChar2
                If bSwitch Then
                    sTemp2 = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    DBFormatConvertTime(sTemp, sItem)
                    sItem = Mid(sTemp2, 6, 2) & "/" & Mid(sTemp2, 9, 2) & "/" & Mid(sTemp2, 3, 2) & " " & sItem
                    If Trim(sItem) = "//" Then sItem = Nothing
                End If

            Case TransTypeFormat.mmFormatDateTimeFullChar4WithSeconds
                If bSwitch Then
                    sTemp2 = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    DBFormatConvertTimewSS(sTemp, sItem)
                    sItem = Mid(sTemp2, 6, 2) & "/" & Mid(sTemp2, 9, 2) & "/" & Mid(sTemp2, 1, 4) & " " & sItem
                    If Trim(sItem) = "//" Then sItem = Nothing
                End If

            Case TransTypeFormat.mmFormatDateTimeFullChar2WithSeconds
                If bSwitch Then
                    sTemp2 = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    DBFormatConvertTimewSS(sTemp, sItem)
                    sItem = Mid(sTemp2, 6, 2) & "/" & Mid(sTemp2, 9, 2) & "/" & Mid(sTemp2, 3, 2) & " " & sItem
                    If Trim(sItem) = "//" Then sItem = Nothing
                End If

            Case TransTypeFormat.mmFormatDateChar9, TransTypeFormat.mmFormatDateTimeMMDDYY
                If bSwitch Then
                    sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then sItem = Nothing
                End If

            Case TransTypeFormat.siRate
                If bSwitch Then
                    sTemp = VB6.Format(sTemp, "###,##0.00; -###,##0.00")
                    If Trim(sTemp) <> Nothing Then
                        sItem = Left(Trim(sTemp), Len(Trim(sTemp)) - 3)
                    Else
                        sItem = Nothing
                    End If
                End If

            Case TransTypeFormat.siRateNoDecs
                If bSwitch Then
                    sTemp = VB6.Format(sTemp, "###,##0.00; -###,##0.00")
                    If Trim(sTemp) <> Nothing Then
                        sItem = Right(Trim(sTemp), 2)
                    Else
                        sItem = Nothing
                    End If
                End If

            Case TransTypeFormat.siTimeMinToHours
                If sTemp <> Nothing Then
                    iPos = CShort(CInt(sTemp) \ 60)
                    If iPos = 0 Then
                        sTemp2 = "00"
                    Else
                        sTemp2 = VB6.Format(CStr(iPos), "0#")
                    End If
                    iPos = CShort(CInt(sTemp) Mod 60)
                    If iPos = 0 Then
                        sTemp = "00"
                    Else
                        sTemp = VB6.Format(CStr(iPos), "0#")
                    End If
                    sTemp = sTemp2 & ":" & sTemp
                End If
                sItem = sTemp

            Case TransTypeFormat.mmFormatTimeYear
                If bSwitch Then sItem = Mid(sTemp, 7, 2)

            Case TransTypeFormat.mmFormatTimeMonth
                If bSwitch Then sItem = Mid(sTemp, 5, 2)

            Case TransTypeFormat.mmFormatTimeDay
                If bSwitch Then sItem = Mid(sTemp, 3, 2)

            Case TransTypeFormat.siCallingCardNoWSpace
                If bSwitch Then
                    If Len(Trim(sTemp)) > 5 Then
                        sItem = Mid(sTemp, 1, 5) & " " & Mid(sTemp, 6, 4)
                    Else
                        sItem = sTemp
                    End If
                Else
                    If InStr(sTemp, "-") > 0 Then
                        sItem = Mid(sTemp, 1, 5) & Mid(sTemp, 7, 4)
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.siNumericFullAdjust
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & Mid(sTemp, 7, 2) & Mid(sTemp, 3, 2)
                End If

            Case TransTypeFormat.siFormatSITRATE
                If bSwitch Then
                    sTemp = VB6.Format(sTemp, "#####0.00; -#####0.00")
                    If Trim(sTemp) <> Nothing Then
                        sItem = Left(Trim(sTemp), Len(Trim(sTemp)) - 3) & "  " & Right(Trim(sTemp), 2)
                    Else
                        sItem = Nothing
                    End If
                End If

            Case TransTypeFormat.SINONE
                If sTemp = Nothing Then sItem = "NULL"

            Case TransTypeFormat.siFormatDateToTelix
                If bSwitch Then
                    sItem = Mid(sTemp, 6, 2) & Mid(sTemp, 9, 2) & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then sItem = Nothing
                End If

            Case TransTypeFormat.siFormatPartialIDAdjust
                If bSwitch Then
                    sTemp = StripLeadingZeros(sTemp)
                    sItem = New String("0", 9 - Len(sTemp)) & sTemp
                End If

            Case TransTypeFormat.mmFormatNumericNoSpaces99
                If Len(sTemp) > 0 Then
                    sItem = VB6.Format(sTemp, "#.####")
                    If Right(sItem, 1) = "." Then
                        sItem = Left(sItem, Len(sItem) - 1)
                    End If
                End If

            Case TransTypeFormat.mmFormatDateDifferenceYearsProfit
                On Error Resume Next
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sTemp2 = sItem
                    If Trim(sItem) = "//" Then
                        sItem = Nothing
                    Else
                        iPos = DateDiff(DateInterval.Year, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sItem, 1, 5) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 1, 5) Then
                            sItem = Trim(Str$(iPos - 1))
                        Else
                            sItem = Trim(Str$(iPos))
                        End If
                        If Val(sItem) < 2 Then
                            iPos = DateDiff(DateInterval.Month, CDate(sTemp2), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                            If Mid(sTemp2, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                                sItem = Trim(Str$(iPos - 1))
                            Else
                                sItem = Trim(Str$(iPos))
                            End If
                            If Val(sItem) = 1 Then
                                sItem = sItem & " mo."
                            ElseIf Val(sItem) = 0 Then
                                sItem = "< 1 mo."
                            Else
                                sItem = sItem & " mos."
                            End If
                        ElseIf Val(sItem) > 1 Then
                            sItem = sItem & " yrs."
                        Else
                            sItem = sItem & " yr."
                        End If
                    End If
                End If
                On Error GoTo 0

        End Select

        FormatBase = sItem
        On Error GoTo 0

    End Function

    Public Sub DBFormatConvertTime(ByVal sTemp As String, ByRef sItem As String)
        If Mid(Trim(sTemp), 1, 2) = "00" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & " A"
        ElseIf Mid(sTemp, 1, 2) = "12" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & " P"
        ElseIf Mid(sTemp, 1, 2) <= "11" Then
            sItem = Mid(sTemp, 1, 2) & ":" & Mid(sTemp, 3, 2) & " A"
            If (Mid(sItem, 1, 1)) = "0" Then sItem = Mid(sItem, 2, 6)
        Else
            sItem = Str(Val(Mid(sTemp, 1, 2)) - 12) & ":" & Mid(sTemp, 3, 2) & " P"
            If (Mid(sItem, 1, 1)) = "0" Then sItem = Mid(sItem, 2, 6)
        End If
        sItem = Trim(sItem)
        If sItem = ": A" Or sItem = ": P" Then
            sItem = Nothing
        End If
        If sTemp = "2400" Then sItem = "12:00 A"
    End Sub

    Public Sub DBFormatConvertTimewSS(ByVal sTemp As String, ByRef sItem As String)
        If Mid(Trim(sTemp), 1, 2) = "00" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " A"
        ElseIf Mid(sTemp, 1, 2) = "12" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " P"
        ElseIf Mid(sTemp, 1, 2) <= "11" Then
            sItem = Mid(sTemp, 1, 2) & ":" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " A"
            If (Mid(sItem, 1, 1)) = "0" Then sItem = Mid(sItem, 2, 9)
        Else
            sItem = Str(Val(Mid(sTemp, 1, 2)) - 12) & ":" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " P"
            If (Mid(sItem, 1, 1)) = "0" Then sItem = Mid(sItem, 2, 9)
        End If
        sItem = Trim(sItem)
        If sItem = ":: A" Or sItem = ":: P" Then
            sItem = Nothing
        End If
    End Sub

#Region "Other 32-bit API functions"

#End Region

End Module
