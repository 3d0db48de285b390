Partial Class MITAREXMaskedDoubleBoxEx

    Private Sub InitializeComponent()
    End Sub

End Class
