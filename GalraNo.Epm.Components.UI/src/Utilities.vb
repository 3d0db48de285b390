' Utilities.vb
'
' This modules contains core functions used by the UI component
'
'
Public Module Utilities
    Private miLockWindowCount As Integer

    ' Locks the window.  Use before bulk operations that take a little while
    ' Use window update to restore the window
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    ''' <summary>
    ''' A nonzero handle replaces any current lock and sets the count to one. Zero counts down and
    ''' unlocks only when the count reaches zero.
    ''' </summary>
    Public Sub LockWindowUpdateSafe(ByVal hwndLock As Integer)
        If hwndLock = 0 Then
            miLockWindowCount = miLockWindowCount - 1
            If miLockWindowCount <= 0 Then
                LockWindowUpdate(0)
                miLockWindowCount = 0
            End If
        Else
            LockWindowUpdate(0)
            LockWindowUpdate(hwndLock)
            miLockWindowCount = 0
            miLockWindowCount = miLockWindowCount + 1
        End If
    End Sub

End Module
