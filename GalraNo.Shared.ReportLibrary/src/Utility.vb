' Shared helpers for the report server. They convert between slash-separated date text and compact
' year-first strings, split dotted column descriptors into table, column and type parts, and build
' SQL fragments such as quoted IN lists, doubled quotes and the laboratory GROUP BY.
' CheckADOConnection runs the connection path: it finds NGCONFIG.INI through CheckINIFile when no
' file is given, passes it to ADOConnectionString, and stores the result and database type in the
' globals gsADOConnString and geDBType. ParseStringSP splits its input with StringToArray, and
' ParseString, ParseIN, ColumnExist and ChangeDelimeterInOldInClauseString read array bounds
' through GetUpper. Several routines report failures through message boxes or WriteErrorLog and
' then return an empty string, False or Nothing, so callers must check what they get back.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Epm.Components.Reports.Columns
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports System.IO
Imports GalraNo.Shared.SysInfo
Imports System.Drawing.Printing
Imports System.Xml
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.App
Imports GalraNo.Data
Imports GalraNo.Contract.Audit.Common
Imports System.Reflection

''' <summary>
''' The Serializable attribute lets Utility instances take part in binary serialization, such as the
''' deep copy CopyObject performs.
''' </summary>
<Serializable()> _
Public Class Utility


    ''' <summary>
    ''' Because the parameter is ByRef, the caller's variable is lowercased as a side effect. Text,
    ''' memo and time all map to Text_Field, and any unrecognised name yields NoFilterType.
    ''' </summary>
    Public Function SelectFieldType(ByRef sFieldType As String) As ZALRONIXColumn.FieldType

        sFieldType = LCase(sFieldType)
        Select Case sFieldType
            Case "text", "memo"
                Return ZALRONIXColumn.FieldType.Text_Field

            Case "numeric"
                Return ZALRONIXColumn.FieldType.Numeric_Field

            Case "date"
                Return ZALRONIXColumn.FieldType.Date_Field

            Case "decimal"
                Return ZALRONIXColumn.FieldType.Decimal_Field

            Case "datetime"
                Return ZALRONIXColumn.FieldType.DateTime_Field

            Case "time"
                Return ZALRONIXColumn.FieldType.Text_Field

            Case Else
                Return ZALRONIXColumn.FieldType.NoFilterType

        End Select

    End Function

    ''' <summary>
    ''' Keeps only backspace (8), digits (48–57), uppercase letters (65–90) and lowercase letters
    ''' (97–122). For example, 32 (space) returns 0, while 65 returns 65 unchanged.
    ''' </summary>
    Public Function CharNumbBackSpace(ByVal Key_Ascii As Short) As Short

        If Key_Ascii <> 8 And (Key_Ascii < 48 Or Key_Ascii > 57) And _
                ((Key_Ascii < 65) Or (Key_Ascii > 90)) And _
                ((Key_Ascii < 97) Or (Key_Ascii > 122)) Then
            Return 0
        Else
            Return Key_Ascii
        End If

    End Function

    ''' <summary>
    ''' Turns month/day/year text into year, month and day joined with no separators, padding
    ''' one-digit parts. For example, month "3" and day "7" become "03" and "07" after the year.
    ''' Text with no slash is returned as is.
    ''' </summary>
    Public Function ConvertDateToString(ByVal DateText As String) As String

        Dim x, iMonth, iDay As Short
        Dim sLetter, sMonth, sDay As String
        Dim sYear As String = ""
        Dim sDate As String = ""

        sDay = ""
        sMonth = ""

        If InStr(1, DateText, "/") = 0 Then
            Return DateText
        End If

        ' The first slash marks the end of the month and records its position in iDay. The second
        ' slash ends the day and starts the year, so any slashes after the second are ignored.
        For x = 1 To Len(DateText)
            sLetter = Mid(DateText, x, 1)

            If sLetter = "/" Then
                iMonth = iMonth + 1

                Select Case iMonth
                    Case 1
                        sMonth = Left(DateText, x - 1)
                        If Len(sMonth) = 1 Then
                            sMonth = "0" & sMonth
                        End If
                        iDay = x
                    Case 2
                        sYear = Mid(DateText, x + 1)
                        sDay = Mid(DateText, iDay + 1, x - (iDay + 1))
                        If Len(sDay) = 1 Then
                            sDay = "0" & sDay
                        End If
                End Select
            End If
        Next

        sDate = sYear & sMonth & sDay

        ' An underscore means a masked input field was not fully filled in, so the result is
        ' Nothing rather than a partial date.
        If sDate.Contains("_") Then
            Return Nothing
        Else
            Return sDate
        End If

    End Function

    ''' <summary>
    ''' The reverse of ConvertDateToString. It reads a four-character year, a two-character month at
    ''' positions 5–6 and the last two characters as the day, then rebuilds month/day/year. Empty
    ''' parts or all-underscore placeholders give an empty string.
    ''' </summary>
    Public Function ConvertStringToDate(ByVal DateText As String) As String

        Dim sYear, sMonth, sDay As String

        sYear = Left(DateText, 4)
        sDay = Right(DateText, 2)
        sMonth = Mid(DateText, 5, 2)

        If Len(sYear) = 0 Or Len(sDay) = 0 Or Len(sMonth) = 0 Or sYear = "____" Or sDay = "__" Or sMonth = "__" Then
            Return String.Empty
        Else
            Return sMonth & "/" & sDay & "/" & sYear
        End If

    End Function

    ''' <summary>
    ''' Index 0 gives "Y", index 1 gives "N", and index 2 or any other value gives Nothing.
    ''' NumericValue is the inverse mapping.
    ''' </summary>
    Public Function StringValue(ByRef ValueIndex As Short) As String

        Select Case ValueIndex
            Case 0
                Return "Y"
            Case 1
                Return "N"
            Case 2
                Return Nothing
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' "Y" gives 0 and "N" gives 1. Empty, Nothing or any other text falls back to 2, which
    ''' StringValue turns back into Nothing.
    ''' </summary>
    Public Function NumericValue(ByRef ValueString As String) As Short

        Select Case ValueString
            Case "Y"
                Return 0
            Case "N"
                Return 1
            Case String.Empty
                Return 2
            Case Else
                Return 2
        End Select

    End Function

    ''' <summary>
    ''' Splits a dotted descriptor in which the first part carries a one-character prefix before the
    ''' table ID. For example, "T12.patients.last_name.text" gives ID "12", table "patients", column
    ''' "last_name" and type "text". The optional template type is the sixth part, so the fifth part
    ''' is skipped. Missing parts raise an index error, which is logged, and outputs not yet
    ''' assigned are left untouched.
    ''' </summary>
    Public Sub ParseString(ByVal sString As String, ByRef sTableID As String, ByRef sTableName As String, ByRef sColumnName As String, ByRef sDataType As String, Optional ByRef sTempateType As String = "")

        On Error GoTo ErrHandler

        Dim x As Short
        Dim y, iChars, iArray As Short
        Dim sChar, aFieldParts(-1) As String


        ' Appending a trailing dot makes the loop below capture the final part, which has no dot
        ' after it.
        If Not Mid(sString, Len(sString), 1) = "." Then sString = sString & "."

        For x = 1 To Len(sString)

            sChar = Mid(sString, x, 1)

            If sChar = "." Then

                ReDim Preserve aFieldParts(y)
                ' Takes the characters between the previous dot (iChars) and this one. Two dots in
                ' a row therefore produce an empty part.
                aFieldParts(y) = Mid(sString, iChars + 1, x - (iChars + 1))
                y = y + 1
                iChars = x

            End If

        Next x

        sTableID = Right(aFieldParts(0), Len(aFieldParts(0)) - 1)
        sTableName = aFieldParts(1)
        sColumnName = aFieldParts(2)
        sDataType = aFieldParts(3)
        If GetUpper(aFieldParts) > 4 Then
            sTempateType = aFieldParts(5)
        End If

ExitHere:
        Exit Sub

ErrHandler:
        Err.Source = "Utility.ParseString"
        WriteErrorLog(Err, "")
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Splits a dotted "name.type.length" string. A "System" part, as in "id.System.String.50", is
    ''' replaced by the part after it, so the .NET type name decides the data type. The data type is
    ''' only set when there are more than two parts, and the length only when there are more than
    ''' three.
    ''' </summary>
    Public Sub ParseStringSP(ByVal sString As String, ByRef sColumnName As String, ByRef sDataType As String, ByRef sColumnLength As String, ByRef bColumnNull As Boolean)
        'This function parses sColumnInfo and
        'returns three variables with meaningful values

        On Error GoTo ErrHandler

        Dim lValues() As String

        lValues = StringToArray(sString)

        If lValues.Length > 0 Then
            sColumnName = lValues(0)
        End If

        If lValues.Length > 2 Then
            If lValues(1) = "System" Then
                lValues(1) = lValues(2)
            End If

            Select Case lValues(1).ToLower
                Case "varchar", "char", "string"
                    sDataType = "text"
                Case "int", "int16", "int32", "decimal", "single"
                    sDataType = "numeric"
                Case "datetime"
                    sDataType = "datetime"
                Case "guid"
                    sDataType = "text"
                    ' Guid columns are forced to length "40" by overwriting the fourth part, which
                    ' then becomes sColumnLength below.
                    lValues(3) = "40"
                Case Else
                    sDataType = "text"
            End Select
        End If

        If lValues.Length > 3 Then
            sColumnLength = lValues(3)
        End If

ExitHere:
        Exit Sub

ErrHandler:
        Err.Source = "Utility.ParseStringSP"
        WriteErrorLog(Err, "")
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Same dot-splitting loop as ParseString: a trailing dot is appended and each run of
    ''' characters between dots becomes one array element, in order.
    ''' </summary>
    Private Function StringToArray(ByVal sString As String) As String()
        'This function goes through the string and parses text to
        'array of words

        Dim x As Short
        Dim y, iChars As Short
        Dim sChar, aFieldParts(-1) As String

        If Not Mid(sString, Len(sString), 1) = "." Then sString = sString & "."

        For x = 1 To Len(sString)

            sChar = Mid(sString, x, 1)

            If sChar = "." Then

                ReDim Preserve aFieldParts(y)
                aFieldParts(y) = Mid(sString, iChars + 1, x - (iChars + 1))
                y = y + 1
                iChars = x

            End If

        Next x

        StringToArray = aFieldParts

    End Function

    ''' <summary>
    ''' Reads DSN, user and password from the "Source1" section of the given ini into the globals
    ''' gsDSN, gsUser and gsPassword. It then returns a "DSN=…;Uid=…;Pwd=…;" string. If any of the
    ''' three is empty, it shows a message and returns an empty string.
    ''' </summary>
    Public Function ADOConnectionString(ByRef INIFileName As String) As String

        On Error GoTo ErrHandler

        Dim sConnStr As String

        Call GetDataSourceInfo(INIFileName, "Source1", gsDSN, gsUser, gsPassword)

        If (gsDSN <> vbNullString And gsUser <> vbNullString And gsPassword <> vbNullString) Then

            sConnStr = "DSN=" & gsDSN & ";Uid=" & gsUser & ";Pwd=" & gsPassword & ";"
            Dim db As DatabaseClient = New DatabaseClient(gsDSN)

        Else

            MsgBox("No ini found - INIFileName = " & INIFileName, MsgBoxStyle.OkOnly, "GalraNo Report Server")
            sConnStr = String.Empty

        End If

        Return sConnStr

' Reached only through the error handler, so after an error the function returns Nothing rather
' than an empty string.
ExitHere:
        Exit Function

ErrHandler:
        Err.Source = "Utility.ADOConnectionString"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Bounds lookup that never raises: Nothing gives -1, error 9 (subscript out of range) gives
    ''' -1, and any other error gives 0. An array declared as (-1), as the splitters use, reports
    ''' -1, so loops from 0 to the result run zero times.
    ''' </summary>
    Public Function GetUpper(ByRef varArray As Object) As Short

        '*******************************************************************************
        'Returns the UBound of varArray without causing any run times if it
        'does not exist (it will return 0, unless it does not exist, in
        'which case, it returns -1).
        '*******************************************************************************
        On Error Resume Next

        If varArray Is Nothing Then
            Return -1
        End If

        GetUpper = UBound(varArray)

        If Err.Number <> 0 Then

            'It does not exist, this is not an error here
            If Err.Number = 9 Then
                GetUpper = -1
            Else
                GetUpper = 0
            End If

        End If

        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Concatenating with "" treats Nothing and the empty string alike, so both count as empty.
    ''' </summary>
    Private Function StringIsNothing(ByVal Haystack As String) As Boolean
        If Haystack & "" = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    'Function returnes value of selected xml tag.  On a failure it returns empty string.
    'This is meant to be used to get sql for a report from a passed in xml.
    Public Function ExtractXMLToken(ByRef sXML As String, ByRef sTokenName As String, Optional ByRef bScream As Boolean = False) As String

        Dim titleStart As Integer
        Dim titleEnd As Integer
        Dim strMsg As String
        Const KSTRRPTTITLE As String = "QuaraVik Search Dialogs"

        ExtractXMLToken = ""

        If Len(sXML) = 0 Then Exit Function 'bail if no XML

        ' The search runs on an uppercased copy, but positions still index the original sXML, so
        ' the returned value keeps its original case.
        Dim sIndoxof As String = UCase(sXML)

        Dim sNodename As String = "<" & sTokenName & ">"

        ' StrFind compares as text, so the tag name matches whatever its case.
        titleStart = StrFind(sIndoxof, sNodename)

        If titleStart = -1 Then
            If bScream Then
                strMsg = "Problem occurred in ExtractSQLFromXML()." & vbNewLine _
                    & "Unable to retrieve " & sTokenName & " node." & vbNewLine _
                    & "Please contact the administrator."
                MsgBox(strMsg, vbOKOnly & vbExclamation, KSTRRPTTITLE)
            End If
        Else
            ' Moves past the opening tag. For example, with "<SQL>select 1</SQL>" the start moves
            ' from 1 to 6, the closing tag is found at 14, and Mid returns the eight characters
            ' "select 1". Only the first opening and first closing tag are used.
            titleStart = titleStart + Len(sNodename)

            sNodename = "</" & sTokenName & ">"
            titleEnd = StrFind(sIndoxof, sNodename)

            ' A closing tag that appears before the opening one is treated the same as a missing
            ' closing tag, so an empty string is returned.
            If titleEnd = -1 Or titleEnd < titleStart Then
                'Finding the ending of the tag failed.
                If bScream Then
                    strMsg = "Problem occurred in ExtractSQLFromXML(). " _
                        & "Unable to retrieve " & sTokenName & " node." & vbNewLine _
                        & "Please contact the administrator."
                    MsgBox(strMsg, vbOKCancel Or vbExclamation, KSTRRPTTITLE)
                End If
            Else
                'extract everyting between the titleStart and titleEnd
                Dim xmlValue As String
                xmlValue = Mid(sXML, titleStart, titleEnd - titleStart)
                ExtractXMLToken = xmlValue
            End If
        End If


    End Function

    ''' <summary>
    ''' Wraps InStr with text comparison and turns "not found" into -1 instead of 0. An empty search
    ''' string also gives -1. Found positions are 1-based.
    ''' </summary>
    Private Function StrFind(ByRef str1 As String, ByRef str2 As String, Optional ByRef nStart As Integer = 1) As Integer
        Dim retVal As Integer
        If Len(str2) = 0 Then
            StrFind = -1
        Else
            retVal = InStr(nStart, str1, str2, CompareMethod.Text)
            StrFind = IIf(retVal = 0, -1, retVal)
        End If
    End Function

    'Function returnes value for from and to for date type parameters
    Public Sub ParseDate(ByRef sData As String, ByRef sValueFrom As String, ByRef sValueTo As String)

        ' Splits at the first comma into from and to values, as in "from,to". Without a comma, or
        ' with one character or less, both outputs keep the values they came in with.
        If Len(sData) > 1 And InStr(1, sData, ",") > 0 Then

            sValueFrom = Mid(sData, 1, InStr(1, sData, ",") - 1)
            sValueTo = Mid(sData, InStr(1, sData, ",") + 1)

        End If

    End Sub


    ''' <summary>
    ''' Removes every occurrence of Needle. Searching resumes at the cut position, not before it, so
    ''' removing "ab" from "aabb" leaves "ab": the join forms a new match at position 1 that is
    ''' never revisited. An empty Needle returns Haystack unchanged.
    ''' </summary>
    Public Function RemoveAllOnce(ByVal Haystack As String, ByVal Needle As String) As String
        Dim Here As Integer
        Dim Result As String

        Result = ""
        If StringIsNothing(Needle) Then
            Result = Haystack
        Else
            Here = InStr(1, Haystack, Needle)
            While Here > 0
                Haystack = Left(Haystack, Here - 1) + Mid(Haystack, Here + Len(Needle))
                Here = InStr(Here, Haystack, Needle)
            End While
            Result = Haystack
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Maps numeric field type codes to type names. Memo (6) and any unknown code fall back to
    ''' "text", and date (2) and datetime (7) stay distinct.
    ''' </summary>
    Public Function ConvertDataType(ByRef i As Short) As String

        Dim s As String = String.Empty

        Select Case i
            Case 1      'text
                s = "text"
            Case 2      'date
                s = "date"
            Case 3      'numeric
                s = "numeric"
            Case 6      'memo
                s = "text"
            Case 7      'datetime
                s = "datetime"
            Case 9      'decimal
                s = "decimal"
            Case Else
                s = "text"
        End Select

        ConvertDataType = s

    End Function

    ''' <summary>
    ''' Goes back from today by the given days, then months, then years, and formats the result as
    ''' MM/dd/yyyy. The order matters near month ends, because AddMonths clamps the day to the
    ''' length of the target month.
    ''' </summary>
    Public Function ConvertDate(ByRef iYear As Short, ByRef iMonth As Short, ByRef iDay As Short) As String

        Dim dDate As Date = Today()

        dDate = dDate.AddDays(-iDay)
        dDate = dDate.AddMonths(-iMonth)
        dDate = dDate.AddYears(-iYear)

        Return dDate.ToString("MM/dd/yyyy")

    End Function

    ''' <summary>
    ''' Strips at most one leading "{" and one trailing "}", each checked on its own, so "{abc"
    ''' becomes "abc".
    ''' </summary>
    Public Function RemoveBraces(ByVal ReportID As String) As String

        If Mid(ReportID, 1, 1) = "{" Then
            ReportID = Mid(ReportID, 2)
        End If
        If Mid(ReportID, Len(ReportID), 1) = "}" Then
            ReportID = Mid(ReportID, 1, Len(ReportID) - 1)
        End If
        Return ReportID

    End Function

#Region " CheckSingleQuotes "

    ''' <summary>
    ''' Copies the text up to and including each quote, then appends one extra quote. For example,
    ''' "it's" becomes "it''s": the first pass appends "it'" plus "'", and the tail "s" is appended
    ''' after the loop.
    ''' </summary>
    Public Function CheckSingleQuotes(ByVal sString As String) As String

        'Replace single quote (') with two single quotes ('') as required to run the query without error.
        Dim strStringPointer As Integer = 1
        Dim strQuoteLocation As Integer
        Dim intStringTermEnd As Integer = Len(sString)
        Dim strResult As String = Nothing

        Do
            strQuoteLocation = InStr(strStringPointer, sString, "'")
            If strQuoteLocation = 0 Then Exit Do
            strResult = strResult & Mid(sString, strStringPointer, strQuoteLocation - strStringPointer + 1) & "'"
            strStringPointer = strQuoteLocation + 1
        Loop

        strResult = strResult & Mid(sString, strStringPointer, intStringTermEnd - strStringPointer + 1)
        CheckSingleQuotes = strResult

    End Function

#End Region

    ''' <summary>
    ''' Replaces every occurrence of Needle. The next search starts after the inserted NewNeedle, so
    ''' replacing "'" with "''" in "it's" gives "it''s" without looping over the inserted quotes. An
    ''' empty Needle, or one identical to NewNeedle, returns Haystack unchanged.
    ''' </summary>
    Public Function ReplaceAllOnce(ByVal Haystack As String, ByVal Needle As String, ByVal NewNeedle As String) As String
        Dim Here As Integer
        Dim Result As String

        Result = ""
        If StringIsNothing(Needle) Then
            Result = Haystack
        ElseIf StrComp(Needle, NewNeedle) = 0 Then
            Result = Haystack
        Else
            Here = InStr(1, Haystack, Needle)
            While Here > 0
                Haystack = Left(Haystack, Here - 1) + NewNeedle + Mid(Haystack, Here + Len(Needle))
                Here = InStr(Here + Len(NewNeedle), Haystack, Needle)
            End While
            Result = Haystack
        End If
        Return Result
    End Function


    ''' <summary>
    ''' Builds the path to NGCONFIG.INI inside the Windows folder reported by ZENREROSysInfo, and
    ''' also stores that object in the global gobjSysInfo. It returns an empty string, after a
    ''' message box, when either the folder or the file is missing.
    ''' </summary>
    Public Function CheckINIFile() As String

        On Error GoTo ErrHandler

        Dim INIFileName As String = String.Empty
        Dim strRootAppPath As String = ""
        gobjSysInfo = New ZENREROSysInfo
        With gobjSysInfo
            strRootAppPath = .GetFolderPath(CSIDL_VALUES.CSIDL_WINDOWS)
        End With

        If strRootAppPath <> vbNullString Then
            'Client report Server will be looking for this ini file
            If INIFileName = vbNullString Then
                INIFileName = "NGCONFIG.INI"
                INIFileName = Trim(strRootAppPath) + "\" + "NGCONFIG.INI"
                If Not File.Exists(INIFileName) Then
                    MsgBox("Unable to locate NGCONFIG.INI.", MsgBoxStyle.Critical, "GalraNo Report Server")
                    INIFileName = ""
                End If
            End If
        Else
            MsgBox("Unable to locate Windows directory, contact System Administrator.", MsgBoxStyle.Critical, "GalraNo Report Server")
            INIFileName = ""
        End If
        Return INIFileName

' The handler is reached only on error, since the normal path returns above, and the function then
' returns Nothing.
ErrHandler:
        CheckINIFile = Nothing
        Err.Source = Me.GetType.ToString
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Exit Function
    End Function

    ''' <summary>
    ''' An empty sIniFile is filled in through CheckINIFile, and because the parameter is ByRef the
    ''' caller sees that path. The connection string is stored in gsADOConnString before the
    ''' database type is read into geDBType. The function returns True only when the stored string
    ''' is longer than one character.
    ''' </summary>
    Public Function CheckADOConnection(Optional ByRef sIniFile As String = "") As Boolean

        On Error GoTo ErrHandler

        If sIniFile.Length = 0 Then
            sIniFile = CheckINIFile()
        End If

        If sIniFile.Length = 0 Then
            Return False
        End If

        gsADOConnString = ADOConnectionString(sIniFile)

        Dim objReportDB As New ZALRONIXReportDB
        geDBType = objReportDB.DBClient.DBType

        If gsADOConnString.Length = 0 Then
            Return False
        End If

        Return gsADOConnString.Length > 1

ErrHandler:
        CheckADOConnection = False
        Err.Source = Me.GetType.ToString
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Exit Function
    End Function

    'Function returns values for from and to for string type parameters with between options
    Public Function ParseBetweenValue(ByVal BetweenValue As String, ByRef ValueFrom As String, ByRef ValueTo As String) As Boolean

        If BetweenValue Is Nothing Or BetweenValue = String.Empty Then
            Return False
        Else
            ' The search starts at index 1, so a leading dash never counts as the separator. The
            ' offsets assume the dash is surrounded by single spaces: for "A - B" the dash is at
            ' 2, ValueFrom is "A" and ValueTo is "B".
            Dim iDash As Integer = BetweenValue.IndexOf("-", 1)
            If iDash < 1 Then
                Return False
            End If
            ValueFrom = BetweenValue.Substring(0, iDash - 1)
            ValueTo = BetweenValue.Substring(iDash + 2)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Deep-copies through binary serialization with a Clone streaming context, so every object in
    ''' the graph must be serializable. The 10000-byte capacity is only a starting size for the
    ''' memory stream.
    ''' </summary>
    Public Function CopyObject(ByVal obj As Object) As Object

        Dim MStream As New IO.MemoryStream(10000)
        Dim SContext As New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.Clone)
        Dim BFormatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter(Nothing, SContext)

        BFormatter.Serialize(MStream, obj)
        MStream.Seek(0, IO.SeekOrigin.Begin)

        Return BFormatter.Deserialize(MStream)

    End Function

    ''' <summary>
    ''' Builds the inside of a SQL IN list, dropping one trailing "|". Text values split on "|" when
    ''' present, otherwise on ",", and each value is trimmed, stripped of quotes and wrapped in
    ''' quotes, so "a| b c|" becomes "'a','b c'". Other types split on commas and keep only
    ''' invariant-culture decimals, so "1, 2.5, x" becomes "1,2.5". Empty input returns an empty
    ''' string.
    ''' </summary>
    Public Function ParseIN(ByVal strString As String, ByRef yType As Byte) As String
        Dim iMaxIndex As Short
        Dim iIndex As Short
        Dim strResult As String

        strResult = String.Empty

        If Not String.IsNullOrEmpty(strString) Then

            If strString.Substring(strString.Length - 1, 1) = "|" Then
                strString = strString.Remove(strString.Length - 1)
            End If

            Dim vValues = Nothing
            Select Case yType
                Case ZALRONIXColumn.FieldType.Text_Field
                    If strString.Contains("|") Then
                        vValues = Split(strString, "|")
                    Else
                        vValues = Split(strString, ",")
                    End If
                    For iIndex = 0 To GetUpper(vValues)
                        strResult = strResult & "'" & ReplaceAllOnce(Trim(vValues(iIndex).ToString), "'", "") & "',"
                    Next
                Case Else 'ZALRONIXColumn.FieldType.Numeric_Field  Decimal_Field
                    vValues = Split(strString, ",")
                    For iIndex = 0 To GetUpper(vValues)
                        Dim strNumber As String = Trim(vValues(iIndex).ToString)
                        If IsNumericLiteral(strNumber) Then
                            strResult = strResult & strNumber & ","
                        End If
                    Next

            End Select


            ' Each value was written with a trailing comma, so the last character is cut off. If
            ' every numeric value was rejected, the result stays empty.
            If Len(strResult) > 0 Then
                strResult = Mid(strResult, 1, Len(strResult) - 1)
            End If

        End If

        Return strResult

    End Function

    Private Function IsNumericLiteral(ByVal strValue As String) As Boolean
        Dim dValue As Decimal
        Return Decimal.TryParse(strValue, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, dValue)
    End Function

    ''' <summary>
    ''' User-defined demographic names "ud_demo1" to "ud_demo14" are looked up as enterprise
    ''' preference captions through gobjODBC. An unknown name, or an empty caption, falls back to
    ''' OriginalDescription. If an exception occurs, a message box shows it and whatever was
    ''' gathered so far is returned.
    ''' </summary>
    Public Function GetUDDescription(ByVal UDName As String, ByVal OriginalDescription As String) As String

        Dim strConverted As String = String.Empty
        Try
            Select Case UDName

                Case "ud_demo1"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo1Caption, False)

                Case "ud_demo2"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo2Caption, False)

                Case "ud_demo3"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo3Caption, False)

                Case "ud_demo4"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo4Caption, False)

                Case "ud_demo5"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo5Caption, False)

                Case "ud_demo6"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo6Caption, False)

                Case "ud_demo7"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo7Caption, False)

                Case "ud_demo8"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo8Caption, False)

                Case "ud_demo9"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo9Caption, False)

                Case "ud_demo10"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo10Caption, False)

                Case "ud_demo11"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo11Caption, False)

                Case "ud_demo12"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo12Caption, False)

                Case "ud_demo13"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo13Caption, False)

                Case "ud_demo14"
                    strConverted = gobjODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemo14Caption, False)

            End Select

            If String.IsNullOrEmpty(strConverted) Then
                strConverted = OriginalDescription & ""
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EHR Reporting")
        End Try

        Return strConverted


    End Function


    ''' <summary>
    ''' Turns month/year text into year followed by a two-digit month, so month "3" becomes "03"
    ''' after the year. Text with no slash is returned as is, and a result containing an underscore
    ''' placeholder gives an empty string.
    ''' </summary>
    Public Function ConvertDateMonthYearToString(ByVal DateText As String) As String

        Dim iMonth As Short
        Dim sMonth, sYear As String
        Dim sDate As String = String.Empty

        sYear = String.Empty
        sMonth = String.Empty

        iMonth = InStr(1, DateText, "/")

        If iMonth = 0 Then
            Return DateText
        End If

        sMonth = Left(DateText, iMonth - 1)
        If Len(sMonth) = 1 Then
            sMonth = "0" & sMonth
        End If
        sYear = Mid(DateText, iMonth + 1)
        sDate = sYear & sMonth

        If sDate.Contains("_") Then
            Return String.Empty
        Else
            Return sDate
        End If

    End Function


    ''' <summary>
    ''' Reads a four-character year and the last two characters as the month, and returns
    ''' month/01/year. The day is always 01.
    ''' </summary>
    Public Function ConvertStringMonthYearToDate(ByVal DateText As String) As String

        Dim sYear, sMonth As String

        sYear = Left(DateText, 4)
        sMonth = Right(DateText, 2)

        If Len(sYear) = 0 Or Len(sMonth) = 0 Or sYear = "____" Or sMonth = "__" Then
            Return String.Empty
        Else
            Return sMonth & "/01/" & sYear
        End If

    End Function

    ''' <summary>
    ''' Walks public properties by reflection and appends "Key.PropertyName;" to strMessage for each
    ''' difference. The Key is read from the current object, so compared types must expose a Key
    ''' property. Because strMessage is ByRef, recursive calls add to the same text. Exceptions are
    ''' swallowed and the text gathered so far is returned.
    ''' </summary>
    Public Function CompareObjectsProperties(ByVal initialObj As Object, ByVal currentObj As Object, ByRef strMessage As String) As String

        'This routine compare 2 MITAREXRptProperties object and return a string 
        Dim strResult As String = String.Empty

        If initialObj Is Nothing Or currentObj Is Nothing Then
            Return strMessage
        End If
        Dim propInitial As PropertyInfo
        Dim propCurrent As PropertyInfo
        Try
            If initialObj.Equals(currentObj) Then
                Return strMessage
            End If

            Dim typeInitial As Type = initialObj.[GetType]()
            Dim typeCurrent As Type = currentObj.[GetType]()

            Dim propsInitial() As PropertyInfo = typeInitial.GetProperties()
            Dim propsCurrent() As PropertyInfo = typeCurrent.GetProperties()

            For Each propInitial In propsInitial
                ' Indexed properties, such as Item(Integer), are treated as collections. Each
                ' index from 0 to Count - 1 is compared pairwise through Item, using the initial
                ' object's Count for both sides.
                If propInitial.GetGetMethod().GetParameters().Length > 0 Then
                    'Not a simple property (example - this.Item(Integer))
                    Dim iCount As Integer = CInt(typeInitial.InvokeMember("Count", BindingFlags.GetProperty, Nothing, initialObj, Nothing))
                    For indx As Integer = 0 To iCount - 1
                        Dim initialItem As Object = typeInitial.InvokeMember("Item", BindingFlags.GetProperty, Nothing, initialObj, New Object() {indx})
                        Dim currentItem As Object = typeCurrent.InvokeMember("Item", BindingFlags.GetProperty, Nothing, currentObj, New Object() {indx})
                        strResult = CompareObjectsProperties(initialItem, currentItem, strMessage)
                    Next
                ElseIf propInitial.PropertyType.IsArray Then
                    'Not yet supported
                Else
                    ' These bookkeeping and identity properties are never compared, so changes to
                    ' them are never reported.
                    If propInitial.Name.ToString = "Key" Or propInitial.Name.ToString = "Count" Or propInitial.Name.ToString = "Capacity" Or _
                                  propInitial.Name.ToString = "ParentIndex" Or propInitial.Name.ToString = "ReportName" Or _
                                  propInitial.Name.ToString = "ReportIndex" Or propInitial.Name.ToString = "ReportID" Or _
                                  propInitial.Name.ToString = "TempTableName" Or propInitial.Name.ToString = "SelectedReportColumn" Or _
                                  propInitial.Name.ToString = "RecordCount" Or propInitial.Name.ToString = "PatientsNoOccurences" Or propInitial.Name.ToString = "ConvertToNumeric" Or propInitial.Name.ToString = "MostRecentRecords" Then
                        Continue For
                    Else
                        Dim initialValue As Object = typeInitial.GetProperty(propInitial.Name.ToString).GetValue(initialObj, Nothing)
                        Dim currentValue As Object = typeCurrent.GetProperty(propInitial.Name.ToString).GetValue(currentObj, Nothing)

                        ' A value that was set and is now Nothing is reported, and the comparison
                        ' of this object stops at once.
                        If initialValue IsNot Nothing And currentValue Is Nothing Then
                            strMessage = strMessage & " " & typeInitial.GetProperty("Key").GetValue(currentObj, Nothing).ToString & "." & propInitial.Name.ToString & ";"
                            Return strMessage
                        End If
                        'If its a class or structure then recursively call
                        If propInitial.PropertyType.IsClass And Not propInitial.PropertyType.Name = "String" Then
                            If propInitial.PropertyType.Name = "MITAREXRptProperties" Or _
                               propInitial.PropertyType.Name = "ZALRONIXPractices" Or _
                               propInitial.PropertyType.Name = "NGEMRCPKs" Then
                                Continue For
                            Else
                                strResult = CompareObjectsProperties(initialValue, currentValue, strMessage)
                            End If

                        Else
                            'value types and strings
                            If propInitial.PropertyType.Name = "String" Then
                                ' A string change is reported only when the initial value was
                                ' non-empty and the current value does not contain it. Appending
                                ' to a string therefore counts as no change.
                                If initialValue <> currentValue And Not (initialValue Is Nothing Or initialValue = "") Then
                                    Dim str As String = initialValue.ToString()
                                    Dim str2 As String = currentValue.ToString()
                                    If Not str2.Contains(str) Then
                                        strMessage = strMessage & " " & typeInitial.GetProperty("Key").GetValue(currentObj, Nothing).ToString & "." & propInitial.Name.ToString & ";"
                                    End If
                                End If
                            ElseIf propInitial.PropertyType.Name = "FieldFilter" Then
                                ' A FieldFilter whose initial value is zero is never reported as
                                ' changed.
                                If initialValue <> currentValue And Not (initialValue Is Nothing Or initialValue = 0) Then
                                    strMessage = strMessage & " " & typeInitial.GetProperty("Key").GetValue(currentObj, Nothing).ToString & "." & propInitial.Name.ToString & ";"
                                End If
                            Else
                                If initialValue <> currentValue And Not initialValue Is Nothing Then
                                    strMessage = strMessage & " " & typeInitial.GetProperty("Key").GetValue(currentObj, Nothing).ToString & "." & propInitial.Name.ToString & ";"
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Dim str As String = ex.Message
        End Try

        Return strMessage

    End Function

    ''' <summary>
    ''' Only checks whether one side is missing. When both are present, or both are Nothing, it
    ''' returns an empty string.
    ''' </summary>
    Public Function CompareObjects(ByVal initialObj As Object, ByVal currentObj As Object) As String

        'This routine compare 2 MITAREXRptProperties object and return a string 
        Dim strResult As String = String.Empty

        If initialObj Is Nothing And Not currentObj Is Nothing Then
            strResult = "Denominator report is Nothing"
        ElseIf Not initialObj Is Nothing And currentObj Is Nothing Then
            strResult = "Numerator report is Nothing"
        ElseIf Not initialObj Is Nothing And Not currentObj Is Nothing Then

        End If

        Return strResult

    End Function

    ''' <summary>
    ''' Scans elements 1 through the upper bound, so slot 0 is not examined. The loop keeps going
    ''' after a match, and the result is True if any element's OrigColumnName equals the name.
    ''' </summary>
    Public Function ColumnExist(ByRef acColumns() As MITAREXReportColumns, ByRef ColumnOriginalName As String) As Boolean

        Dim x As Short
        Dim y As Short

        ColumnExist = False
        y = GetUpper(acColumns)

        For x = 1 To y
            If acColumns(x).OrigColumnName = ColumnOriginalName Then
                ColumnExist = True
            End If
        Next

    End Function

    ''' <summary>
    ''' Converts a comma-separated list to a pipe-separated one, so "a,b,c" becomes "a|b|c". Input
    ''' that is empty or already contains "|" is returned unchanged, which matches the pipe-first
    ''' splitting in ParseIN.
    ''' </summary>
    Public Function ChangeDelimeterInOldInClauseString(strValue As String) As String
        Dim indx As Short
        Dim i As Short
        Dim result As String = String.Empty
        indx = 0
        If String.IsNullOrEmpty(strValue) Then
            Return strValue
        ElseIf InStr(strValue, "|") > 0 Then
            Return strValue
        Else
            Dim vValues = Split(strValue, ",")
            Dim iMax As Short = GetUpper(vValues)
            For indx = 0 To iMax
                result = result & vValues(indx).ToString & "|"
            Next
            If result.Length > 0 Then
                strValue = Left(result, result.Length - 1)
            End If
            Return strValue

        End If
    End Function

    ''' <summary>
    ''' The GROUP BY that closes the Laboratory tab's insert (modPatient's lab SQL): every column
    ''' LabSQL selects for the tab's report kind, so an order comes once however many result rows
    ''' it joins that the report does not show. Result columns are selected for kind 1 only.
    ''' </summary>
    Public Function GetLabGroupByQuery(ByVal LabIDTmpTbl As String, ByVal TabReportID As Integer) As String
        ' Every appended column begins with a comma, so these four base columns must stay first.
        Dim sGroupBy As String = " GROUP BY ln.person_id, ln.enterprise_id, ln.practice_id, ln.enc_id "
        With gcReport.Tabs("Laboratory")
            ' Order-level columns are added only for report kinds 0 to 3.
            If TabReportID = 0 Or TabReportID = 1 Or TabReportID = 2 Or TabReportID = 3 Then
                If .Columns("test_desc").SelectedReportColumn Then sGroupBy = sGroupBy & ",ln.test_desc "
                If .Columns("coll_date_time").SelectedReportColumn Then sGroupBy = sGroupBy & ",ln.create_timestamp "
                If .Columns("ngn_status").SelectedReportColumn Then sGroupBy = sGroupBy & ",ln.ngn_status "
                If .Columns("test_status").SelectedReportColumn Then sGroupBy = sGroupBy & ",ln.test_status "
            End If
            If TabReportID = 1 Then
                If .Columns("result_desc").SelectedReportColumn Then sGroupBy = sGroupBy & ",lrox.result_desc "
                If .Columns("observ_value").SelectedReportColumn Then sGroupBy = sGroupBy & ",lrox.observ_value "
                If .Columns("units").SelectedReportColumn Then sGroupBy = sGroupBy & ",lrox.units "
                If .Columns("ref_range").SelectedReportColumn Then sGroupBy = sGroupBy & ",lrox.ref_range "
                If .Columns("abnorm_flags").SelectedReportColumn Then sGroupBy = sGroupBy & ",lrox.abnorm_flags "
                If .Columns("obs_date_time").SelectedReportColumn Then sGroupBy = sGroupBy & ",lrox.obs_date_time "
            End If
            ' These three columns are added for every report kind, whatever its TabReportID.
            If .Columns("provider_description").SelectedReportColumn Then sGroupBy = sGroupBy & ",provider_mstr.description "
            If .Columns("external_system_name").SelectedReportColumn Then sGroupBy = sGroupBy & ",external_system.external_system_name "
            If .Columns("ordered_elsewhere_ind").SelectedReportColumn Then sGroupBy = sGroupBy & ",ln.ordered_elsewhere_ind "
        End With
        GetLabGroupByQuery = sGroupBy
    End Function
End Class
