' Accumulates text pieces in a growable array and joins them on demand, working as a simple string
' builder. Index 0 is never filled: the upper bound stays 0 while empty, and Append grows the
' array so each piece lands at index 1 or later. Length, ReplaceString and Remove walk the pieces
' from index 1, and ConvertToString joins the whole array and then cuts a substring.
Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic.Compatibility

Public Class MITAREXStringBuilder
    Private masStrings() As String
    Public Sub Append(ByVal sText As String)

        ' The first Append sizes the array to 0..1, so the text goes into index 1 and index 0
        ' stays unused.
        If ArrayEmpty() Then
            ReDim masStrings(1)
        Else
            ReDim Preserve masStrings(UBound(masStrings) + 1)
        End If

        masStrings(UBound(masStrings)) = sText
    End Sub
    Public ReadOnly Property Length() As Integer
        Get
            Dim i As Integer
            If ArrayEmpty() Then
                Length = 0
            Else
                For i = 1 To UBound(masStrings)
                    Length = Length + Len(masStrings(i))
                Next i
            End If
        End Get
    End Property
    Public Sub AppendFormat(ByVal sFormat As String, ByVal ParamArray avItems() As Object)
        Dim i As Integer
        Dim iPos As Integer
        Dim iendPos As Integer
        Dim sFormatString As String = String.Empty
        Dim sCriteria As String = String.Empty
        Try

            ' For each index i, a "{i:fmt}" token is formatted with VB6 Format using the text up
            ' to the next brace; otherwise a plain "{i}" token is replaced. For example,
            ' ("{0:0.00} kg", 3.5) gives "3.50 kg".
            For i = 0 To UBound(avItems)
                sCriteria = "{" & CStr(i) & ":"
                iPos = InStr(1, sFormat, sCriteria)
                If iPos > 0 Then
                    iendPos = InStr(iPos, sFormat, "}")
                    sFormatString = Mid$(sFormat, iPos + Len(sCriteria), iendPos - (iPos + Len(sCriteria)))
                    sFormat = Replace(sFormat, sCriteria & sFormatString & "}", VB6.Support.Format(avItems(i), sFormatString))
                Else
                    sFormat = Replace(sFormat, "{" & CStr(i) & "}", CStr(avItems(i)))
                End If
            Next i
        Finally
            ' This runs even when formatting throws, so partly substituted text is still appended
            ' before the exception propagates.
            Me.Append(sFormat)
        End Try

    End Sub
    Public Sub ReplaceString(ByVal sOldText As String, ByVal sNewText As String)
        Dim i As Integer
        If ArrayEmpty() Then Exit Sub
        For i = 1 To UBound(masStrings)
            masStrings(i) = Replace(masStrings(i), sOldText, sNewText)
        Next i
    End Sub
    Public Function ConvertToString(Optional ByVal iStartIndex As Integer = 0, Optional ByVal iLength As Integer = 0) As String
        Dim sResult As String = String.Empty
        If ArrayEmpty() Then
            sResult = String.Empty
        Else
            sResult = Join(masStrings, String.Empty)
            ' Zero means start at 1 and take the full length. With "abcdef", (3, 2) returns "cd".
            sResult = Mid(sResult, Convert.ToInt32(IIf(iStartIndex = 0, 1, iStartIndex)), Convert.ToInt32(IIf(iLength = 0, Len(sResult), iLength)))
        End If
        Return sResult
    End Function
    Public Sub Remove(iStartIndex As Integer, iLength As Integer)
        Dim i As Integer
        Dim sLastWord As String = String.Empty
        Dim sLastWord1 As String = String.Empty
        Dim sFirstPartOfWord As String = String.Empty
        Dim sLastPartOfWord As String = String.Empty
        If ArrayEmpty() Then Exit Sub
        If iStartIndex = 1 And iLength = Length Then
            ReDim masStrings(0)
            Exit Sub
        End If
        ' Only the piece that holds the cut point is edited, and iStartIndex counts the characters
        ' kept. With pieces "ab" and "cdef", (3, 2) reaches piece 2, keeps "c", drops "de" and
        ' leaves "abcf".
        For i = 1 To UBound(masStrings)
            sLastWord = sLastWord & masStrings(i)
            sLastWord1 = Left(sLastWord, Len(sLastWord) - Len(masStrings(i)))
            If Len(sLastWord) > iStartIndex Then
                sFirstPartOfWord = Left(masStrings(i), iStartIndex - (Len(sLastWord1)))
                sLastPartOfWord = Mid(masStrings(i), Len(sFirstPartOfWord) + iLength + 1)
                masStrings(i) = sFirstPartOfWord & sLastPartOfWord
                Exit For
            End If
        Next i


    End Sub
    Private Function ArrayEmpty() As Boolean
        ' Empty means the upper bound is 0, the state set by New and by a full Remove.
        ArrayEmpty = Convert.ToBoolean(IIf(UBound(masStrings) = 0, True, False))
    End Function
    Sub New()
        ReDim masStrings(0)
    End Sub
End Class
