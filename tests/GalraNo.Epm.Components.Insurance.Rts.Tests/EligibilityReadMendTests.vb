Imports GalraNo.Epm.Components.Insurance.Rts

' The 271 text that real-time eligibility (033) builds from the RT client's reply (NGEPMCRTTServer.8 hands it to
' MITAREXEligibilityRead.ProcessEligResponse, then stores what the text says).
Public Class EligibilityReadMendTests

    ''' <summary>A reply with one subscriber benefit (EB*1**30) that carries the given additional-information codes.</summary>
    Private Shared Function Reply(ByVal ParamArray codes() As String) As GalraNo.RT.Client.Transaction
        Dim oReply As New GalraNo.RT.Client.Transaction()
        With oReply.EligibilityResponseBatch.Item(1).Transaction.Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C
            .NM1.Name = "PATIENT"
            With .Loop_2110C.Item(1)
                .EB.EligibilityOrBenefitInformation = "1"
                .EB.ServiceTypeCode = "30"
                For i As Integer = 1 To codes.Length
                    If i > 1 Then .Loop_2115C.Append()
                    .Loop_2115C.Item(i).III.CodeListQualifierCode = "ZZ"
                    .Loop_2115C.Item(i).III.IndustryCode = codes(i - 1)
                Next
            End With
        End With
        Return oReply
    End Function

    Private Shared Function Text(ByVal s As EpmSession, ByVal oReply As GalraNo.RT.Client.Transaction) As String
        ' The reader is internal to the part; the server makes it the same way.
        Dim oRead As Object = Activator.CreateInstance(GetType(NGEPMCRTTServer).Assembly.GetType("GalraNo.Epm.Components.Insurance.Rts.MITAREXEligibilityRead"), s.Misc)
        Dim asText() As String = Nothing
        Dim ok As Boolean
        EpmSession.Messages(Sub() ok = CBool(oRead.ProcessEligResponse(oReply, asText, True)))
        Assert.True(ok)
        Return asText(1)
    End Function

    Private Shared Function Segments(ByVal sText As String, ByVal sId As String) As List(Of String)
        Return sText.Split("~"c).Where(Function(seg) seg.StartsWith(sId & "*")).ToList()
    End Function

    <Fact>
    Public Sub EachAdditionalInformationItemIsWrittenOnce()
        Using s As New EpmSession("9385")
            Dim sText = Text(s, Reply("11", "22"))
            Assert.Equal({"III*ZZ*11", "III*ZZ*22"}, Segments(sText, "III"))
        End Using
    End Sub

    <Fact>
    Public Sub BenefitWithoutAmountsWritesNoZeroAmounts()
        Using s As New EpmSession("9385")
            Dim sText = Text(s, Reply())
            Assert.Equal({"EB*1**30"}, Segments(sText, "EB"))
        End Using
    End Sub

End Class
