Partial Friend Class frmAMSigEvents

    ''' <summary>
    ''' Wired in New once the injected objects are stored: tab order, form defaults and images, the
    ''' list's columns, then its rows.
    ''' </summary>
    Private Sub frmAMSigEvents_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SetTabOrder()
        MMFormUseObjects()
        MMSetupListBox()
        LoadTable()
    End Sub

End Class
