Partial Class MITAREXMaskedLongBoxEx

    Private Sub InitializeComponent()
    End Sub

End Class
