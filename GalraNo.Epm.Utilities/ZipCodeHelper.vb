''' <summary>Zip code box formatting by country.</summary>
Public NotInheritable Class ZipCodeHelper

    Private Const DigitTable As String = "0123456789"
    Private Const PostalTable As String = "0123456789abcdefghijklmnopqrstuvwxyz ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Sets the zip box's mask for the country and refits the zip into it: "USA" gets nine digits as
    ''' 5+4, every other country six letters or digits as 3+3, upper-cased. A box already holding the
    ''' mask is left alone.
    ''' </summary>
    Public Shared Sub FormatZipCodeTextBox(ByVal sZip As String, ByVal sCountry As String, ByVal oCtl As Object)
        If sZip Is Nothing Then sZip = String.Empty
        If sCountry = "USA" Then
            If oCtl.Mask = "99999-9999" And oCtl.CharacterTable = DigitTable Then Exit Sub
            oCtl.Mask = "99999-9999"
            oCtl.MaxCharacters = 9
            oCtl.CharacterTable = DigitTable
            oCtl.UseUnderline = False
            oCtl.RawData = sZip
        Else
            If oCtl.Mask = "aaa-aaa" Then Exit Sub
            oCtl.Mask = "aaa-aaa"
            oCtl.MaxCharacters = 6
            oCtl.CharacterTable = PostalTable
            oCtl.UseUnderline = False
            oCtl.RawData = UCase(Left(sZip, 7))
        End If
    End Sub

End Class
