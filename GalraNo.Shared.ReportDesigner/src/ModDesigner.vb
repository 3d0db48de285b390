' Shared state and helpers for the report designer: component instances, practice and enterprise
' identifiers, modify and save flags, Win32 window declarations with their structures, and string
' and date utilities. MMGetClaimSuccessCount pulls claim error rows through gcODBC, passes the
' result to gcMisc, and tallies claims. The date helpers turn slash dates into year-first digit
' strings and back. ParseIN builds comma lists with GetUpper, and ReplaceAllOnce relies on
' StringIsNothing. gcMisc and gcODBC have to be assigned before MMGetClaimSuccessCount runs.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PlayBook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.[Shared].ReportLibrary

Module modDesigner
    ''' <summary>
    ''' Declared without New, so these stay Nothing until assigned, and MMGetClaimSuccessCount fails
    ''' while either is unset.
    ''' </summary>
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB

    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Public Const SWP_NOMOVE As Short = 2
    Public Const SWP_NOSIZE As Short = 1
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2

    Public Const SW_NORMAL As Integer = 1
    Public Const SW_MAXIMIZE As Integer = 3
    Public Const GW_CHILD As Integer = 5
    Public Const WA_ACTIVE As Integer = 1
    Public Const WA_CLICKACTIVE As Integer = 2

    Public Const SWP_DRAWFRAME As Short = 32
    Public Const SWP_HIDEWINDOW As Short = 128
    Public Const HWND_BOTTOM As Short = 1

    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    'UPGRADE_WARNING: Structure WINDOWPLACEMENT may require marshalling attributes to be passed as an argument in this Declare statement.
    Public Declare Function SetWindowPlacement Lib "user32" (ByVal hwnd As Integer, ByRef lpwndpl As WINDOWPLACEMENT) As Integer

    'UPGRADE_WARNING: Structure WINDOWPLACEMENT may require marshalling attributes to be passed as an argument in this Declare statement.
    Public Declare Function GetWindowPlacement Lib "user32" (ByVal hwnd As Integer, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    Public gcPlayBook As MITAREXPlayBook
    Public gcEventsSettings As MITAREXEventSettings
    Public gcSecurity As MITAREXSecurity
    Public gcLicense As ZENREROLicense
    Public gcTransMisc As MITAREXTransMisc
    Public gcBizModel As MITAREXBizModel
    Public gcODBCRS As NGEPMCDB
    Public gcActiveStations As MITAREXActiveStation
    ''' <summary>
    ''' These two use New, so they are created when the module initializes, unlike the other
    ''' component fields, which start as Nothing.
    ''' </summary>
    Public gcSigEvents As New MITAREXSigEvents
    Public frmFloatingStatus As New MITAREXFloatingSts
    Public gbLowRes As Boolean
    Public goMDIParent As Object

    Public Declare Function GetWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer

    Public gcEMRReportGlobal As ZALRONIXReportGlobal

    Public gsPracticeID As String
    Public gsPracticeName As String
    Public gsEnterpriseID As String
    Public gsEnterpriseName As String
    Public gbReportModify As Boolean
    Public gbReportSave As Boolean

    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    Public Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' Field order and sizes follow the Win32 WINDOWPLACEMENT layout, and Win32 requires Length to
    ''' hold the structure size before GetWindowPlacement or SetWindowPlacement is called.
    ''' </summary>
    Public Structure WINDOWPLACEMENT
        Dim Length As Integer
        Dim Flags As Integer
        Dim showCmd As Integer
        Dim MinPosition As POINTAPI
        Dim MaxPosition As POINTAPI
        Dim NormalPosition As RECT
    End Structure

    ''' <summary>
    ''' Rows come back sorted by enc_id and claim_nbr, and each run of rows with the same pair
    ''' counts as one claim. A claim counts as an error if any row has severity T, B, C, I, R or P.
    ''' It is skipped entirely if any row has severity F with a message starting "Claim suppressed".
    ''' For example, rows (10,1,W),(10,1,T),(11,1,F,"Claim suppressed…"),(12,2,W) give iErrorCnt 1
    ''' and iClaimCnt 1.
    ''' </summary>
    Public Sub MMGetClaimSuccessCount(ByRef iClaimCnt As Integer, ByRef iErrorCnt As Integer, ByVal sTempClaimErrorTable As String)
        Dim vTransTypeArr(,) As String
        Dim i As Integer
        Dim lRetVal As Integer
        Dim lngRows As Long
        Dim lngTRows As Integer
        Dim sEnc As String
        Dim vPreEnc As String

        Dim bError As Boolean
        Dim bClaimSuppressed As Boolean

        Try
            vTransTypeArr = Nothing
            Dim cTransType As New MITAREXTransType


            cTransType.Init()
            cTransType.Trans = "SELECT"
            cTransType.Columns = "enc_id, claim_nbr, error_severity, error_msg"
            cTransType.Table = sTempClaimErrorTable
            cTransType.OrderBy = "order by enc_id, claim_nbr"

            lRetVal = gcMisc.Process(gcODBC.DBLoadArray(cTransType, vTransTypeArr, lngTRows, lngRows))

            iClaimCnt = 0
            iErrorCnt = 0
            bError = False
            bClaimSuppressed = False


            ' Data rows are read from index 1 of the second dimension, so an upper bound of 0
            ' counts as no rows and both counts stay 0.
            If UBound(vTransTypeArr, 2) <> 0 Then
                i = 1
                Do While i <= UBound(vTransTypeArr, 2)
                    sEnc = Trim(vTransTypeArr(1, i)) & " " & Trim(vTransTypeArr(2, i))
                    vPreEnc = sEnc
                    ' Grouping depends on the ORDER BY: if rows of one claim were not adjacent,
                    ' that claim would be counted once per separate run.
                    Do While sEnc = vPreEnc

                        If Trim(vTransTypeArr(3, i)) = "T" Or Trim(vTransTypeArr(3, i)) = "B" Or Trim(vTransTypeArr(3, i)) = "C" _
                                Or Trim(vTransTypeArr(3, i)) = "I" Or Trim(vTransTypeArr(3, i)) = "R" Or Trim(vTransTypeArr(3, i)) = "P" Then
                            bError = True
                        End If

                        If Trim(vTransTypeArr(3, i)) = "F" And Left(Trim(vTransTypeArr(4, i)), 16) = "Claim suppressed" Then
                            bClaimSuppressed = True
                        End If

                        i = i + 1
                        If i > UBound(vTransTypeArr, 2) Then
                            ' Every real key holds a space between its two parts, so the sentinel
                            ' "XXX" can never match and ends the group at the last row.
                            vPreEnc = "XXX"
                        Else
                            vPreEnc = Trim(vTransTypeArr(1, i)) & " " & Trim(vTransTypeArr(2, i))
                        End If
                    Loop

                    If Not bClaimSuppressed Then
                        If bError Then
                            iErrorCnt = iErrorCnt + 1
                        Else
                            iClaimCnt = iClaimCnt + 1
                        End If
                    End If

                    ' Flags are reset per claim so one claim's errors or suppression do not carry
                    ' into the next.
                    bError = False
                    bClaimSuppressed = False
                Loop
            End If

        Catch ex As Exception
            gcMisc.MMErrorMsgAndReRaise(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the upper bound of the first dimension, -1 for Nothing and 0 for any other failure
    ''' such as a non-array value. A one-element array also gives 0.
    ''' </summary>
    Public Function GetUpper(ByVal varArray As Object) As Integer
        Dim varTempValue As Integer
        Try
            varTempValue = UBound(varArray)
        Catch e As ArgumentNullException
            varTempValue = -1
        Catch e As Exception
            varTempValue = 0
        End Try
        GetUpper = varTempValue
    End Function

    'parse valuefrom,to from single string
    Public Function ParseDate(ByVal sData As String, ByRef sValueFrom As String, ByRef sValueTo As String) As String
        ' Splits at the first comma only, so "1,2,3" gives From "1" and To "2,3". If there is no
        ' comma or the input is shorter than two characters, both ByRef outputs keep their
        ' incoming values. The return value is always Nothing.
        If Len(sData) > 1 And InStr(1, sData, ",") > 0 Then
            sValueFrom = Mid(sData, 1, InStr(1, sData, ",") - 1)
            sValueTo = Mid(sData, InStr(1, sData, ",") + 1)
        End If

        ParseDate = Nothing
    End Function

    'convert a date of the form mmddyyyyE(dd/mmyyyyE) to a string of the form yyyymmdd

    Public Function ConvertDateToString(ByVal DateText As String) As String
        ' The text before the first slash goes to MonthText and the text between the slashes to
        ' DayText, each padded to two digits, and everything after the second slash is the year.
        ' For example, "9/4/1234" becomes "12340904". Text with no slash is returned as is. With
        ' only one slash, YearText and DayText stay empty and only the padded first part remains.
        Dim Counter As Integer
        Dim tempChar As String
        Dim SlashPosition As Integer
        Dim SlashCount As Integer
        Dim MonthText As String
        Dim DayText As String
        Dim YearText As String
        Dim sText As String

        'Initialize these variables.
        SlashCount = 0
        MonthText = Nothing
        DayText = Nothing


        'If the passed DateText did not contain any slash characters,
        'then set the current value of DateText to the ConvertDateToString.
        If InStr(1, DateText, "/") = 0 Then
            ConvertDateToString = DateText
        Else
            'Loop through each character in the DateText.
            For Counter = 1 To Len(DateText)
                tempChar = Mid(DateText, Counter, 1)
                'If the current character is a slash character...
                If tempChar = "/" Then
                    SlashCount = SlashCount + 1
                    Select Case SlashCount
                        Case 1
                            MonthText = Left(DateText, Counter - 1)
                            If Len(MonthText) = 1 Then MonthText = "0" & MonthText
                            SlashPosition = Counter
                        Case 2
                            YearText = Mid(DateText, Counter + 1)
                            DayText = Mid(DateText, SlashPosition + 1, Counter - (SlashPosition + 1))
                            If Len(DayText) = 1 Then DayText = "0" & DayText
                    End Select
                End If
            Next

            sText = YearText & MonthText & DayText
            ' Val reads leading digits only, so an all-zero or non-numeric result returns Nothing
            ' instead of a string.
            If Val(sText) > 0 Then
                ConvertDateToString = sText
            Else
                ConvertDateToString = Nothing
            End If
        End If
    End Function
    'conversion of string to data into database

    Public Function ConvertStringToDate(ByVal DateText As String) As String

        Dim strYear As String
        Dim strMonth As String
        Dim strDay As String

        ' Reads year from characters 1–4, strDay from 5–6 and strMonth from the last two, so
        ' "12340904" gives "09/04/1234" and round-trips ConvertDateToString's output back to the
        ' original segment order. The underscore tests reject unfilled placeholder text.
        strYear = Left(DateText, 4)
        strMonth = Right(DateText, 2)
        strDay = Mid(DateText, 5, 2)

        If Len(strYear) = 0 Or Len(strMonth) = 0 Or Len(strDay) = 0 Or strYear = "____" Or strMonth = "__" Or strDay = "__" Then
            ConvertStringToDate = Nothing
        Else
            ConvertStringToDate = strDay & "/" & strMonth & "/" & strYear
        End If

    End Function


    ''' <summary>
    ''' Type 6 wraps each comma-separated item in single quotes and types 3 and 7 leave items bare.
    ''' For example, "a,b" gives "'a','b'" or "a,b". Items keep any surrounding spaces, and any
    ''' other type returns Nothing.
    ''' </summary>
    Public Function ParseIN(ByVal strString As String, ByVal yType As Byte) As String

        'vbOnly parseIN() use to pass parameter to pdervers

        Dim strTemp As String
        Dim intInLoop As Integer
        Dim varArray As Object

        strTemp = Nothing

        varArray = Split(strString, ",")

        Select Case yType
            Case 6
                For intInLoop = 0 To GetUpper(varArray)
                    strTemp = strTemp & "'" & varArray(intInLoop) & "',"
                Next intInLoop
            Case 3, 7
                For intInLoop = 0 To GetUpper(varArray)
                    strTemp = strTemp & varArray(intInLoop) & ","
                Next intInLoop
        End Select

        ' Drops the trailing comma added after the last item.
        If Len(strTemp) > 0 Then strTemp = Mid(strTemp, 1, Len(strTemp) - 1)

        ParseIN = strTemp

        Return ParseIN

    End Function

    Public Function ReplaceAllOnce(ByVal Haystack As String, ByVal Needle As String, ByVal NewNeedle As String) As String

        Dim lPosition As Long

        ' The empty-needle and identical-needle checks return early, which also keeps the loop
        ' below from matching an empty needle forever.
        If StringIsNothing(Needle) Then
            ReplaceAllOnce = Haystack
        ElseIf StrComp(Needle, NewNeedle) = 0 Then
            ReplaceAllOnce = Haystack
        Else
            lPosition = InStr(1, Haystack, Needle)
            Do While lPosition > 0
                Haystack = Left(Haystack, lPosition - 1) & NewNeedle & Mid(Haystack, lPosition + (Len(Needle)))

                ' The search resumes just past the inserted text, so a replacement containing
                ' Needle is not replaced again. For example, "aa" with "a"→"ab" gives "abab". CInt
                ' is needed because InStr's start takes an Integer.
                lPosition = InStr(CInt(lPosition + Len(NewNeedle)), Haystack, Needle)
            Loop

            ReplaceAllOnce = Haystack
        End If

    End Function

    Public Function StringIsNothing(ByVal Haystack As String) As Boolean

        ' Appending "" turns Nothing into an empty string, so both Nothing and "" return True.
        If Haystack & "" = "" Then
            StringIsNothing = True
        Else
            StringIsNothing = False
        End If
    End Function

    ''' <summary>
    ''' The window data of oForm (SydeNia.ValueAction): nothing else is kept of a window.
    ''' </summary>
    Friend Function GetMatchingWindowData(ByVal oForm As Form) As NGEPMWindows
        ' A new NGEPMWindows is built on every call, so two calls for the same form return
        ' distinct objects.
        Return New NGEPMWindows With {.Window = oForm}
    End Function

End Module
