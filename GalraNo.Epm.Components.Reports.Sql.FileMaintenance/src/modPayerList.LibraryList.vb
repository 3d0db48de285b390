' Stand-in for the library list fill (PopulateLibMstr) that modDocumentFields calls. It is in the part nowhere
' else and no source says what it builds, so it does nothing (nothing in the document fields setup reads anything
' from it).
Module modPayerListStandIn
    Public Sub PopulateLibMstr()
    End Sub
End Module
