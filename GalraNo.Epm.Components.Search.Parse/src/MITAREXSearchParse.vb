' Turns a user search string into a SQL WHERE fragment: one LIKE clause per term on the given
' column, joined with AND. MMParse walks the string one character at a time and builds a pending
' term. It hands each finished term to CreateWhere, which appends the clause and then clears the
' term and the within flag through its ByRef arguments. Quoted text is escaped so that it matches
' literally.
Imports Microsoft.VisualBasic.Compatibility


Public Class MITAREXSearchParse
    Public Const sLiteral As String = """"
    Public Const sWithIn As String = "+"
    Public Const sSep As String = " "
    Public Const sContain As String = "*"
    Public Const sDBWild As String = "%"
    Public Const sDBSep As String = "'"

    ''' <summary>
    ''' Returns the position of the first character at or after iStart that appears in sSeps. When
    ''' there is none, the scan runs past the end, where Mid$ yields an empty string and the loop
    ''' stops, so callers treat any result above the length as not found.
    ''' </summary>
    Public Shared Function StrBreak(ByRef sTarget As String, iStart As Integer, ByRef sSeps As String) As Integer

        Dim iMax As Integer

        iMax = Len(sTarget)
        Do While InStr(sSeps, Mid$(sTarget, iStart, 1)) = 0
            If iStart > iMax Then
                StrBreak = 0
                Exit Function
            End If
            iStart = iStart + 1
        Loop
        StrBreak = iStart
    End Function

    ''' <summary>
    ''' Doubles every single quote. For example, "O'Hara" copies "O'" plus an extra quote, then the
    ''' rest "Hara", giving "O''Hara".
    ''' </summary>
    Public Shared Function DBCheckSingleQuotes(sString As String) As String

        Dim i As Integer
        Dim index As Integer
        Dim sNewString As String
        Dim lLen As Integer

        index = 1
        sNewString = ""
        lLen = Len(sString)
        Do
            i = InStr(index, sString, "'")
            If i = 0 Then
                sNewString = sNewString + Mid$(sString, index, lLen - index + 1)
                Exit Do
            End If
            sNewString = sNewString + Mid$(sString, index, i - index + 1) + "'"
            index = i + 1
        Loop
        DBCheckSingleQuotes = sNewString
    End Function


    ''' <summary>
    ''' Example: MMParse("ab +cd", "Name") emits "Name LIKE 'ab%'" at the space and sets the within
    ''' flag at "+". At the end it adds " AND Name LIKE '%cd%'".
    ''' </summary>
    Function MMParse(ByVal sTmp As String, ByRef sCol As String) As String
        Dim lStr As Integer
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim sToken As String = String.Empty : Dim sRet As String = String.Empty
        Dim bWithIn As Boolean ' Flag to track if we are dealing with a within request

        Dim sA As New VB6.FixedLengthString(1)   ' need a 1 char string to back store sa.value

        ' prevent crash on empty input
        If String.IsNullOrEmpty(sTmp) Then Return String.Empty


        lStr = Len(sTmp)
        iStart = 1

        sTmp = Trim(sTmp)
        lStr = Len(sTmp)
        ' Input with none of the special characters is quoted whole, so "red car" stays one term
        ' instead of being split at the space.
        If StrBreak(sTmp, iStart, """+*%'") > lStr Then
            'If sTmp does not have a special char then add a literal around the string
            sTmp = sLiteral + sTmp + sLiteral

        End If

        ' Only a lone special character reaches here, because any other single character was
        ' wrapped in quotes above.
        If Len(sTmp) = 1 Then
            Select Case sTmp
                Case sLiteral 'Test for special case where single char string of a literal or a with in
                    sToken = sTmp
                Case sWithIn
                    sToken = sTmp
                Case sSep
                    sToken = ""
                Case sContain
                    sToken = ""
                Case sDBWild
                    sToken = "[%]"
                Case sDBSep
                    sToken = sTmp + sTmp
                Case Else
                    sToken = sTmp
            End Select
        Else
            Do While iStart <= lStr
                sA.Value = Mid$(sTmp, iStart, 1)
                Select Case sA.Value

                    Case sLiteral
                        ' A quoted run is escaped and emitted as its own clause at once. With no
                        ' closing quote, it takes the rest of the string.
                        iEnd = InStr(iStart + 1, sTmp, sLiteral)
                        If iEnd > 0 Then
                            sToken = sToken + DBCheckSingleQuotes(EscapeLikeChars(Mid$(sTmp, iStart + 1, iEnd - iStart - 1)))
                            iStart = iEnd + 1
                        Else
                            sToken = sToken + DBCheckSingleQuotes(EscapeLikeChars(Mid$(sTmp, iStart + 1, lStr)))
                            iStart = lStr + 1
                        End If

                        sRet = CreateWhere(sRet, sToken, sCol, bWithIn)
                    Case sWithIn

                        ' Text gathered before "+" is flushed as a prefix clause, so the within
                        ' flag applies only to the term that follows.
                        If sToken > vbNullString Then
                            sRet = CreateWhere(sRet, sToken, sCol, bWithIn)
                        End If

                        bWithIn = True
                        iStart = iStart + 1
                    Case sSep
                        sRet = CreateWhere(sRet, sToken, sCol, bWithIn)
                        iStart = iStart + 1
                    Case sContain
                        ' "*" becomes the SQL wildcard, while a typed "%", "_" or "[" is bracketed
                        ' so it matches literally.
                        sToken = sToken + "%"
                        iStart = iStart + 1
                    Case sDBWild
                        sToken = sToken + "[%]"
                        iStart = iStart + 1
                    Case "_", "["
                        sToken = sToken + "[" + sA.Value + "]"
                        iStart = iStart + 1
                    Case sDBSep
                        sToken = sToken + sA.Value & sA.Value
                        iStart = iStart + 1
                    Case Else
                        sToken = sToken + sA.Value
                        iStart = iStart + 1
                End Select
            Loop


            ' A leftover term of one special character is dropped. For example, "+*" sets the
            ' flag, leaves the lone term "%" and returns an empty string.
            If Len(sToken) = 1 Then
                If StrBreak(sToken, 1, """+*%'") = 1 Then
                    sToken = ""
                End If
            End If
        End If

        MMParse = CreateWhere(sRet, sToken, sCol, bWithIn)

    End Function

    Private Shared Function EscapeLikeChars(ByVal s As String) As String
        ' Brackets are escaped first, because the other order would re-escape the brackets added
        ' around "_".
        s = Replace(s, "[", "[[]")
        Return Replace(s, "_", "[_]")
    End Function

    ''' <summary>
    ''' A within term matches anywhere ('%tok%'), and any other term matches only as a prefix
    ''' ('tok%'). An empty term leaves sOut and the flag unchanged.
    ''' </summary>
    Private Function CreateWhere(ByRef sOut As String, ByRef sTok As String, ByRef sCol As String, ByRef bWithIn As Boolean) As String
        If Not String.IsNullOrEmpty(sTok) Then
            If Not String.IsNullOrEmpty(sOut) Then
                sOut = sOut + " AND "
            End If

            If bWithIn Then
                sOut = sOut + sCol + " LIKE " + "'%" + sTok + "%'"
                bWithIn = False
            Else
                sOut = sOut + sCol + " LIKE " + "'" + sTok + "%'"
            End If
            sTok = ""
        End If
        CreateWhere = sOut
    End Function

    Public Function MMCheckSpecialChars(sTmp As String) As Boolean
        ' True when any of the five special characters appears. An empty string gives False.
        If StrBreak(sTmp, 1, """+*%'") > Len(sTmp) Then
            MMCheckSpecialChars = False
        Else
            MMCheckSpecialChars = True
        End If
    End Function

End Class
