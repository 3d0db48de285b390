Imports GalraNo.Epm.Components.Claims.X12Converter

' The 277 converter (028) on files that differ from ClaimStatusTests.Sample277 in one point each: another segment
' terminator, an HL segment without HL04, and service lines with more or fewer status elements.
Public Class ClaimStatusSegmentsTests

    Private ReadOnly m_Misc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
    Private ReadOnly m_ODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()

    Public Sub New()
        EpmDatabase.Ready()
        m_Misc.ErrorLogfile = IO.Path.Combine(IO.Path.GetTempPath(), "claimstatus-tests.log")
        m_Misc.EnterpriseID = "92270"
        m_Misc.PracticeID = "9227"
        m_Misc.User = "92270"
        m_ODBC.MMMisc = m_Misc
        Assert.Equal(-1S, m_ODBC.DBInitEnvironment())
    End Sub

    Private Function Convert(ByVal s277 As String) As System.Xml.XmlDocument
        Return New MITAREXConverter(m_Misc, m_ODBC).ConvertClaimStatusFile(s277)
    End Function

    Private Shared Function Codes(ByVal oLine As System.Xml.XmlNode) As String()
        Return oLine.SelectNodes("HEALTH_CARE_CLAIM_STATUS/CATEGORY_CODE").Cast(Of System.Xml.XmlNode)().Select(Function(n) n.InnerText).ToArray()
    End Function

    ' The ISA gives the segment terminator (here "!"); the file converts as with the usual "~".
    <Fact>
    Public Sub FileWithAnotherSegmentTerminatorConverts()
        Dim xmlDoc = Convert(ClaimStatusTests.Sample277.Replace("~", "!"))

        Assert.NotNull(xmlDoc)
        Assert.Equal("ACME HEALTH", xmlDoc.SelectSingleNode("RESPONSES/TRANSACTION_INFORMATION/PAYER").InnerText)
        Assert.Equal("92275501", xmlDoc.SelectSingleNode("RESPONSES/CLAIM_STATUS_INFORMATION/REFERENCED_TRANSACTION_TRACE_NUMBER").InnerText)
    End Sub

    ' HL04 is optional: the subscriber level is known from HL03 alone.
    <Fact>
    Public Sub LevelWithoutHL04IsRead()
        Dim xmlDoc = Convert(ClaimStatusTests.Sample277.Replace("HL*4*3*22*0~", "HL*4*3*22~"))

        Assert.Equal("JANE B DOE", xmlDoc.SelectSingleNode("RESPONSES/TRANSACTION_INFORMATION/SUBSCRIBER").InnerText)
    End Sub

    ' A service line's STC10 and STC11 give its second and third status.
    <Fact>
    Public Sub ServiceLineStatusesTenAndElevenAreRead()
        Dim xmlDoc = Convert(ClaimStatusTests.Sample277.Replace("SVC*HC:99213*150.00*0****1~STC*A2:20*20261130*WQ~",
                                                                "SVC*HC:99213*150.00*0****1~STC*A2:20*20261130*WQ*150.00******A3:21*A7:33~"))

        Dim oLine = xmlDoc.SelectSingleNode("RESPONSES/CLAIM_STATUS_INFORMATION/CLAIM_STATUS_LINE_ITEM_INFORMATION")
        Assert.Equal({"A2", "A3", "A7"}, Codes(oLine))
    End Sub

    ' A second service line without a status of its own shows none of the first line's.
    <Fact>
    Public Sub SecondServiceLineDoesNotTakeTheFirstLinesStatus()
        Dim xmlDoc = Convert(ClaimStatusTests.Sample277.Replace("SVC*HC:99213*150.00*0****1~STC*A2:20*20261130*WQ~",
                                                                "SVC*HC:99213*150.00*0****1~STC*A2:20*20261130*WQ~SVC*HC:99214*90.00*0****1~"))

        Dim oLines = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION/CLAIM_STATUS_LINE_ITEM_INFORMATION")
        Assert.Equal(2, oLines.Count)
        Assert.Equal({"A2"}, Codes(oLines(0)))
        Assert.Equal("99214", oLines(1).SelectSingleNode("SERVICE_ID/VALUE").InnerText)
        Assert.Empty(Codes(oLines(1)))
    End Sub

End Class
