' Holds credential objects in a keyed Collection, storing each under its ColKey prefixed with
' "COLKEY~". Item accepts either a position or an unprefixed key and returns Nothing when nothing
' matches. Errors in Add, Remove and Item go to the shared error handler instead of propagating.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Public Class ZENREROCredentials
    Implements System.Collections.IEnumerable
    Private Const COL_KEY_PREFIX As String = "COLKEY~"
    Private moCredentials As Collection
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        moCredentials = New Collection
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return moCredentials.GetEnumerator
    End Function

    Public Sub Add(ByVal oCredential As ZENREROCredential)
        On Error GoTo ErrorHandler

        moCredentials.Add(oCredential, COL_KEY_PREFIX & oCredential.ColKey)

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "ZENREROCredentials", "Add")
    End Sub

    Public Sub Remove(ByVal sColKey As String)
        On Error GoTo ErrorHandler

        ' The key is used as given, so it must already carry the prefix that Add applied.
        moCredentials.Remove(sColKey)

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
    End Sub

    Public Function Item(ByVal sColKey As String) As ZENREROCredential
        On Error GoTo ErrorHandler
        Dim vColKey As Object

        ' Numeric text such as "3" selects the third entry by 1-based position; other text such as
        ' "abc" becomes the key "COLKEY~abc".
        If IsNumeric(sColKey) Then
            vColKey = CInt(sColKey)
        Else
            vColKey = COL_KEY_PREFIX & sColKey
        End If

        If KeyExists(vColKey) Then
            Item = moCredentials.Item(vColKey)
        Else
            Item = Nothing
        End If
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ItemError")
    End Function

    ''' <summary>
    ''' Any error while fetching, such as a missing key or an out-of-range position, counts as
    ''' absent.
    ''' </summary>
    Private Function KeyExists(ByRef vColKey As Object) As Boolean
        On Error Resume Next
        Dim vRet As Object

        vRet = moCredentials.Item(vColKey)
        If Err.Number = 0 Then
            KeyExists = True
        Else
            KeyExists = False
        End If

    End Function
End Class
