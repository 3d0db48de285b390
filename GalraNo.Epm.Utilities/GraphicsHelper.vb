''' <summary>Image helpers for the forms.</summary>
Public NotInheritable Class GraphicsHelper

    Private Sub New()
    End Sub

    ''' <summary>An icon made from an image (a form's icon from its picture box); Nothing gives Nothing.</summary>
    Public Shared Function ImageToIcon(ByVal oImage As Image) As Icon
        If oImage Is Nothing Then Return Nothing
        Using oBitmap As New Bitmap(oImage)
            Dim hIcon As IntPtr = oBitmap.GetHicon()
            Return CType(Icon.FromHandle(hIcon).Clone(), Icon)
        End Using
    End Function

End Class
