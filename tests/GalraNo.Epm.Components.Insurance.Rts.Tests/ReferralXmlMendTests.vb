Imports GalraNo.Epm.Components.Insurance.Rts

' The 278 response writers of real-time referrals (033), as the server runs them for a new referral: the response
' text is parsed segment by segment and written to the XML document that the referral pages show.
Public Class ReferralXmlMendTests

    Private Const Envelope As String =
        "ISA*00*          *00*          *ZZ*PAYER          *ZZ*CLINIC         *240101*1200*U*00401*000000001*0*P*:~" &
        "GS*HI*PAYER*CLINIC*20240101*1200*1*X*004010X094A1~ST*278*0001~BHT*0078*11*REF1*20240101*1200~" &
        "HL*1**20*1~NM1*X3*2*PAYER*****PI*12345~HL*2*1*21*1~NM1*1P*1*DOC*JANE****XX*1111111111~" &
        "HL*3*2*22*1~NM1*IL*1*PATIENT*PAT*A***MI*999~"

    Private Const Trailer As String = "SE*12*0001~GE*1*1~IEA*1*000000001~"

    ''' <summary>Converts a 4010 response (IsNewReferral as the server sets it) and returns the document.</summary>
    Private Shared Function Convert4010(ByVal s As EpmSession, ByVal body As String) As Xml.XmlDocument
        ' The server object sets the session objects that the code-table look-ups use.
        Dim oServer As New NGEPMCRTTServer(s.Misc, s.ODBC, Nothing)
        Dim oReferral As New MITAREXReferralXML(s.Misc)
        oReferral.IsNewReferral = True
        Dim text As String = Envelope & body & Trailer
        Dim doc As Xml.XmlDocument = Nothing
        Dim lError As Integer
        EpmSession.Messages(Sub() doc = oReferral.ConvertResponse(text, lError))
        Assert.NotNull(doc)
        Return doc
    End Function

    ''' <summary>Converts a 5010 response, as a new referral or as a viewed one, and returns the document.</summary>
    Private Shared Function Convert5010(ByVal s As EpmSession, ByVal body As String, ByVal newReferral As Boolean) As Xml.XmlDocument
        Dim oServer As New NGEPMCRTTServer(s.Misc, s.ODBC, Nothing)
        Dim oReferral As New MITAREXReferralXML5010(s.Misc)
        oReferral.IsNewReferral = newReferral
        oReferral.Is5010Trans = True
        Dim text As String = Envelope.Replace("004010X094A1", "005010X217") & body & Trailer
        Dim doc As Xml.XmlDocument = Nothing
        Dim lError As Integer
        EpmSession.Messages(Sub() doc = oReferral.ConvertResponse(text, lError))
        Assert.NotNull(doc)
        Return doc
    End Function

    Private Shared Function Texts(ByVal doc As Xml.XmlDocument, ByVal xpath As String) As List(Of String)
        Return doc.SelectNodes(xpath).Cast(Of Xml.XmlNode)().Select(Function(n) n.InnerText).ToList()
    End Function

    <Fact>
    Public Sub ReferringProviderNameIsFirstMiddleLast()
        Using s As New EpmSession("9383")
            Dim doc = Convert4010(s, "HL*4*3*EV*1~NM1*DN*1*SMITH*JOHN*Q***XX*1234567890~")
            Assert.Equal({"JOHN Q SMITH"}, Texts(doc, "//REFERRING_PROVIDER/PROVIDER_NAME"))
        End Using
    End Sub

    <Fact>
    Public Sub ServiceReviewWritesTheServiceLocationAndTheCertificationDefinition()
        Using s As New EpmSession("9383")
            ' UM04 is the service location (11, office) and UM07 the current health condition code (E).
            Dim doc = Convert4010(s, "HL*4*3*EV*1~HL*5*4*SS*0~UM*HS*I*2*11***E~")
            Dim review = "//SERVICES/HEALTH_CARE_SERVICES_REVIEW_INFORMATION/"
            Assert.Equal({"11"}, Texts(doc, review & "LOCATION_CODE"))
            Assert.Equal({"I"}, Texts(doc, review & "CERTIFICATE_CODE"))
            Assert.Equal(1, Texts(doc, review & "CERTIFICATE_CODE_DEF").Count)
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub InstitutionalServiceWithoutRevenueCodeKeepsNoProfessionalText(ByVal newReferral As Boolean)
        Using s As New EpmSession("9383")
            ' SV1 (professional) comes first; the SV2 (institutional) line has no revenue code.
            Dim doc = Convert5010(s, "HL*4*3*EV*1~HL*5*4*SS*0~SV1*HC:99213*10*UN*1~SV2**HC:99214~", newReferral)
            Dim lines = Texts(doc, "//SV2_PROCEDURE")
            Assert.Equal(1, lines.Count)
            Assert.StartsWith("HC:", lines(0))
            Assert.DoesNotContain("99213", lines(0))
        End Using
    End Sub

    <Fact>
    Public Sub Referral5010WritesFullNamesAndServiceLocations()
        Using s As New EpmSession("9383")
            Dim doc = Convert5010(s, "HL*4*3*EV*1~UM*HS*I*2*11:B***E~NM1*DN*1*SMITH*JOHN*Q***XX*1234567890~" &
                                     "HL*5*4*SS*0~UM*HS*I*2*22:B***E~", True)
            Assert.Equal({"PAT A PATIENT"}, Texts(doc, "//SUBSCRIBER_INFORMATION/FULL_NAME"))
            Assert.Equal({"JOHN Q SMITH"}, Texts(doc, "//PATIENT_EVENT_INFORMATION/LOOP/NM1_LOOP/FULL_NAME"))
            Assert.Equal({"11:B"}, Texts(doc, "//PATIENT_EVENT_INFORMATION/LOOP/UM_LOOP/LOCATION_CODE"))
            Assert.Equal({"22:B"}, Texts(doc, "//SERVICES_LEVEL/LOOP/UM_LOOP/LOCATION_CODE"))
        End Using
    End Sub

End Class
