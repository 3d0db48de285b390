''' <summary>
''' Closes the message boxes a screen shows while a test drives it, on a timer of the test's own UI
''' thread (the modal loop of a message box runs it), and keeps their texts.
''' </summary>
Friend NotInheritable Class DialogCloser
    Implements IDisposable

    Private ReadOnly m_Timer As New Timer()
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        m_Timer.Interval = 100
        AddHandler m_Timer.Tick, AddressOf CloseMessageBoxes
        m_Timer.Start()
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If frm.GetType().Name = "MessageBoxForm" Then
                Dim field = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Messages.Add(If(field IsNot Nothing, CStr(field.GetValue(frm)), frm.Text))
                frm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub
End Class
