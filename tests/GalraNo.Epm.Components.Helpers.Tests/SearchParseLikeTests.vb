Imports GalraNo.Epm.Components.Search.Parse

' The search text parser (014): LIKE wildcards typed by the user are matched as plain characters, and a quote is
' doubled once.
Public Class SearchParseLikeTests

    <Fact>
    Public Sub UnderscoreAndBracketAreMatchedAsCharacters()
        Assert.Equal("last_name LIKE 'o[_]neil%'", New MITAREXSearchParse().MMParse("o_neil", "last_name"))
        Assert.Equal("last_name LIKE 'smith [[]jr%'", New MITAREXSearchParse().MMParse("""smith [jr""", "last_name"))
    End Sub

    <Fact>
    Public Sub QuoteBeforeAQuotedPhraseIsDoubledOnce()
        Assert.Equal("last_name LIKE 'd''ann smith%'", New MITAREXSearchParse().MMParse("d'""ann smith""", "last_name"))
    End Sub

End Class
