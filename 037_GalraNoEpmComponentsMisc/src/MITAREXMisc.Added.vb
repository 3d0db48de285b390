' Members of MITAREXMisc that the database layer (170) calls and no file declares, written from
' that caller: GetCommonStrings(ERROR_MSG, sTitle, sMsg) gives the title and text of the error
' being handled for a message box.
Partial Public Class MITAREXMisc

    Public ReadOnly ERROR_MSG As Short = 1

    Public Sub GetCommonStrings(ByVal iStringType As Short, ByRef sTitle As String, ByRef sMsg As String)
        sTitle = String.Empty
        sMsg = String.Empty
        If iStringType = ERROR_MSG Then
            sTitle = If(String.IsNullOrEmpty(MessageBoxTitle), "Error", MessageBoxTitle)
            sMsg = Err.Number & ": " & Err.Description
        End If
    End Sub

End Class
