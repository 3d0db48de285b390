Imports GalraNo.Epm.Components.Search.Parse

Public Class SearchParseTests

    <Fact>
    Public Sub SearchStringBecomesLikeClauses()
        ' A space starts another word; "+" makes the next word match anywhere in the column.
        Assert.Equal("last_name LIKE 'smith%' AND last_name LIKE '%jo%'", New MITAREXSearchParse().MMParse("smith +jo", "last_name"))
    End Sub

    <Fact>
    Public Sub QuoteInSearchStringIsDoubledForSql()
        Assert.Equal("last_name LIKE 'o''neil%'", New MITAREXSearchParse().MMParse("o'neil", "last_name"))
        Assert.Equal("last_name LIKE 'o''neil smith%'", New MITAREXSearchParse().MMParse("""o'neil smith""", "last_name"))
    End Sub

End Class
