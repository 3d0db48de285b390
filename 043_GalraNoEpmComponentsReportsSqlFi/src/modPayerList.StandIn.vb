' Stand-in for the payer list report's setup (NGSetupPayerList) and the library list fill
' (PopulateLibMstr) that MITAREXFileMaintRpts.MMRptPayerList and modDocumentFields call. Neither is
' in the part or anywhere else, and no source says what they build, so the payer list hands the
' report designer an empty definition and the library fill does nothing (nothing in the document
' fields setup reads anything from it).
Module modPayerListStandIn
    Public Sub NGSetupPayerList()
        ReDim gacColumns(0)
        ReDim gacTransTS(0)
        ReDim gayFilterSQLType(0)
        ReDim gacFilterFields(0)
        ReDim gacTempTbls(0)
        gcTrans = Nothing
    End Sub

    Public Sub PopulateLibMstr()
    End Sub
End Module
