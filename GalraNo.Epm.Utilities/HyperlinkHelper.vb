''' <summary>Opens web links.</summary>
Public NotInheritable Class HyperlinkHelper

    Private Sub New()
    End Sub

    ''' <summary>Opens the address in the user's default browser.</summary>
    Public Shared Sub LaunchBrowser(ByVal sUrl As String)
        Process.Start(sUrl)
    End Sub

End Class
