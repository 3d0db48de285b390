' Holds shared licensing state and helpers. InitODBC creates a shared settings object (gcMisc) and
' a database object (gcODBC) only when they are Nothing, links the two, and connects either
' through the environment or through a named DSN. On the DSN path it then refreshes master data.
' Because the instances are kept in module fields, repeated calls reuse and reconfigure the same
' objects. Two string helpers replace the first case-insensitive match and extract a range of
' separator-delimited fields.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Utilities

Module modLicense
    Public Const ngUnlimited As String = "Unlimited"
    Public Const ngCompanyName As String = "GalraNo"
    Public Const ngMessageBoxTitle As String = "GalraNo License Validation"
    ''' <summary>
    ''' Shared instances created by InitODBC and reused on later calls; gcODBC reads its settings
    ''' through its MMMisc link to gcMisc.
    ''' </summary>
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB
    Public gsINIFileName As String
    Public gsUser As String
    Public gsLicDBUser As String
    Public gsLicDBPassword As String
    Public gsLicDBDSN As String


    ''' <summary>
    ''' Returns True when DBInitEnvironment or DBInitDSN reports -1. The optional parameters share
    ''' names with the module fields and hide them, so the fields are not read here and the DSN and
    ''' credentials must be passed in.
    ''' </summary>
    Public Function InitODBC(Optional ByRef frmPass As Form = Nothing, _
                             Optional gsLicDBDSN As String = Nothing, _
                             Optional gsLicDBUser As String = Nothing, _
                             Optional gsLicDBPassword As String = Nothing) As Boolean

        Dim iReturnCode As Short

        InitODBC = False

        If gcMisc Is Nothing Then gcMisc = New MITAREXMisc
        If gcODBC Is Nothing Then gcODBC = New NGEPMCDB

        gcMisc.IniFileName = IniHelper.GetNgConfigIniFileName()
        gcMisc.MessageBoxTitle = ngCompanyName
        gcMisc.User = "0"
        gcODBC.MMMisc = gcMisc

        ' Comparing a String to Nothing with = is also True for "", so an empty DSN also takes the
        ' environment path, which is given frmPass.
        If gsLicDBDSN = Nothing Then
            iReturnCode = gcODBC.DBInitEnvironment(frmPass, True)
            If iReturnCode <> -1 Then
                InitODBC = False
            Else
                InitODBC = True
            End If
            Exit Function
        End If

        iReturnCode = gcODBC.DBInitDSN(gsLicDBDSN, gsLicDBUser, gsLicDBPassword)
        If iReturnCode <> -1 Then
            InitODBC = False
            Exit Function
        Else
            ' From here the result stays True whatever the refresh calls return. The INIT_CT and
            ' INIT_ML codes are overwritten unchecked, and a failing CT refresh exits before
            ' ErrorLogfile is set.
            InitODBC = True
        End If

        iReturnCode = gcODBC.DBRefreshMasters("INIT_CT")
        iReturnCode = gcODBC.DBRefreshMasters("INIT_ML")
        iReturnCode = gcODBC.DBRefreshMasters("CT")
        If iReturnCode <> -1 Then Exit Function
        iReturnCode = gcODBC.DBRefreshMasters("ML")
        gcMisc.ErrorLogfile = My.Application.Info.DirectoryPath & "\NGODBCError.log"
        If iReturnCode <> -1 Then
            Exit Function
        End If
    End Function

    Public Function ReplaceString(ByRef sOriginal As String, ByRef sOut As String, ByRef sIn As String) As String
        ' Replaces the first case-insensitive occurrence of a string in a consistent way.
        ' sOriginal is the string to be modified, sOut is string to be replaced,
        ' sIn is the new value.
        Dim iOutPosition As Short

        ' Example: "abcDEF", "cd", "X" matches at 3, keeps Left 2 "ab" and Right 6-3-2+1=2 "EF",
        ' giving "abXEF". An empty sOut matches at 1, so sIn is prepended.
        iOutPosition = InStr(1, UCase(sOriginal), UCase(sOut))
        If iOutPosition > 0 Then
            ReplaceString = Left(sOriginal, iOutPosition - 1) & sIn & Right(sOriginal, Len(sOriginal) - iOutPosition - Len(sOut) + 1)
        Else
            ReplaceString = sOriginal
        End If
    End Function

    ''' <summary>
    ''' Returns fields iFrom through iThru (1-based) with the separators between them. iFrom and
    ''' iThru are ByRef, so the clamping below and the change at 138 alter the caller's variables.
    ''' </summary>
    Public Function ParseString(ByRef sInputText As String, ByRef sSeparator As String, ByRef iFrom As Short, ByRef iThru As Short) As String
        Dim iCurrentPosition, iCurrentPass, iSeparatorPositionTemp As Short
        Dim iSeparatorPosition As Integer
        Dim sTemp As String

        ParseString = ""
        If sInputText = "" Or sSeparator = "" Then Exit Function

        ' Make parameters more user friendly and allow zero and negative values
        If iFrom <= 0 Then iFrom = 1
        If iThru < iFrom Then iThru = iFrom

        ' Find the location in the string to start taking characters
        If iFrom >= 2 Then
            iCurrentPosition = 1
            For iCurrentPass = 1 To iFrom - 1
                iSeparatorPosition = InStr(iCurrentPosition, sInputText, sSeparator)
                If iSeparatorPosition = 0 Then Exit For
                iCurrentPosition = iSeparatorPosition + 1
            Next
            If iSeparatorPosition = 0 Then
                ParseString = ""
                Exit Function
            End If
        End If

        iSeparatorPosition = InStr(1, sInputText, sSeparator)
        ' Now it's time to parse the string
        If iSeparatorPosition = 0 Then
            ' The separator doesn't appear in the inputtext so simply return the inputtext
            ParseString = sInputText
        ElseIf iFrom = 1 And iFrom = iThru Then
            ' No StartCharacters to process for first element identification
            If iSeparatorPosition = 1 Then
                ParseString = ""
            Else
                ParseString = Left(sInputText, iSeparatorPosition - 1)
            End If
        Else
            ' Moves iCurrentPosition to the first character of field iFrom. iSeparatorPosition
            ' keeps the separator before that field, or the first separator when iFrom is 1.
            iCurrentPosition = 1
            For iCurrentPass = 1 To iFrom - 1
                iSeparatorPosition = InStr(iCurrentPosition, sInputText, sSeparator)
                If iSeparatorPosition = 0 Then Exit For
                iCurrentPosition = iSeparatorPosition + 1
            Next

            ' Find the location of the ending character
            If iFrom = iThru Then
                iSeparatorPosition = InStr(iCurrentPosition, sInputText, sSeparator)
                If iSeparatorPosition = 0 Then iSeparatorPosition = Len(sInputText) + 1
                sTemp = Left(sInputText, iSeparatorPosition - 1)
                ' Example: "a,b,c", field 2: start 3, next separator 4, Left gives "a,b", Right 1
                ' gives "b".
                ParseString = Right(sTemp, iSeparatorPosition - iCurrentPosition)
            Else
                ' Continue to search for end match
                iSeparatorPositionTemp = iSeparatorPosition + 1

                ' For iFrom 1 the first separator is already counted, so the loop starts at pass 2
                ' and still stops at the separator after field iThru.
                If iFrom = 1 Then iFrom = 2
                For iCurrentPass = iFrom To iThru
                    iSeparatorPosition = InStr(iSeparatorPositionTemp, sInputText, sSeparator)
                    If iSeparatorPosition = 0 Then
                        iSeparatorPosition = Len(sInputText) + 1
                        Exit For
                    End If
                    iSeparatorPositionTemp = iSeparatorPosition + 1
                Next

                ' Either an end match has been found or iSeparatorPosition is zero
                If iSeparatorPosition = 0 Then iSeparatorPosition = Len(sInputText) + 1
                ' Example: "a,b,c,d", fields 2 to 3: start 3, end separator 6, Left 5 "a,b,c",
                ' Right 3 "b,c". Running out of separators ends at the text end, so fields 3 to 9
                ' yield "c,d".
                sTemp = Left(sInputText, iSeparatorPosition - 1)
                ParseString = Right(sTemp, iSeparatorPosition - iCurrentPosition)
            End If
        End If
    End Function
End Module
