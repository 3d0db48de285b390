Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.RT.TransactionsObject

' The 278 text that a new referral (033) builds from the RT client's reply (NGEPMCRTTServer.5 hands it to
' NGEPMCNReferralRead.ProcessNReferralRead, then converts the text to the referral document).
Public Class ReferralReadMendTests

    ''' <summary>A 5010 reply with one service line: the given procedure (qualifier HC), modifier 4, a description
    ''' and a second service id, on both the institutional (SV2) and the dental (SV3) segment.</summary>
    Private Shared Function Reply() As GalraNo.RT.Client.Transaction
        Dim oReply As New GalraNo.RT.Client.Transaction()
        Dim oTrans As NewReferralResponse = oReply.NewReferralResponseBatch.Item(1).Transaction
        oTrans.X12Version = X12Item.rtX12Version.VERSION_5010
        With oTrans.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1)
            .SV2.ProductServiceId = "0450"
            For Each oComposite As C003 In {.SV2.CompositeMedicalProcedureIdentifier, .SV3.CompositeMedicalProcedureIdentifier}
                oComposite.ProductServiceIdQualifier = "HC"
                oComposite.ProductServiceId = "99213"
                oComposite.ProcedureModifier4 = "25"
                oComposite.Description = "VISIT"
                oComposite.ProductServiceId2 = "99214"
            Next
        End With
        Return oReply
    End Function

    Private Shared Function Segments(ByVal sText As String, ByVal sId As String) As List(Of String)
        Return sText.Split("~"c).Where(Function(seg) seg.StartsWith(sId & "*")).ToList()
    End Function

    ' The procedure composite has eight parts: qualifier, code, four modifiers, description, second service id.
    <Fact>
    Public Sub ServiceLineProcedureCompositeHasEachModifierOnce()
        Using s As New EpmSession("9385")
            ' The reader is internal to the part; the server makes it the same way.
            Dim oRead As Object = Activator.CreateInstance(GetType(NGEPMCRTTServer).Assembly.GetType("GalraNo.Epm.Components.Insurance.Rts.NGEPMCNReferralRead"), s.Misc)
            Dim sText As String = Nothing
            Dim ok As Boolean
            EpmSession.Messages(Sub() ok = CBool(oRead.ProcessNReferralRead(Reply(), sText)))
            Assert.True(ok)
            Assert.Equal({"SV2*0450*HC:99213::::25:VISIT:99214"}, Segments(sText, "SV2"))
            Assert.Equal({"HC:99213::::25:VISIT:99214"}, Segments(sText, "SV3").Select(Function(seg) seg.Split("*"c)(1)))
        End Using
    End Sub

End Class
