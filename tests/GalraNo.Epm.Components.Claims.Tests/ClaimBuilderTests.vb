Imports System.Linq
Imports System.Text.RegularExpressions
Imports Xunit
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Claim
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment

' The 837 claim builder: the claim records are filled from the claim data and each segment is
' written through its segment interface, in loop order. The HL and segment counters are shared
' by the whole claim file, so these tests stay in one class (run one after another) and each
' starts a clean transaction.
Public Class ClaimBuilderTests

    ' One segment as the file carries it: its name, then its elements read through the segment's
    ' interface (its print member where it has one), "*" between elements, ":" between
    ' components, trailing empty elements left off.
    Private Shared Function Seg(ByVal objSeg As Object) As String
        Dim itf = objSeg.GetType().GetInterfaces().First(Function(i) i.Name.StartsWith("_NGEPMI") AndAlso i.Name.EndsWith("Segment"))
        Dim sName = CStr(itf.GetProperty("SegName").GetValue(objSeg, Nothing))
        Dim objPrint = itf.GetProperties().FirstOrDefault(Function(p) p.GetIndexParameters().Length > 0)
        If objPrint IsNot Nothing Then
            Dim args As Object() = If(objPrint.GetIndexParameters().Length = 1, New Object() {"*"}, New Object() {"*", ":"})
            Return sName & "*" & CStr(objPrint.GetValue(objSeg, args))
        End If
        Dim colProps = itf.GetProperties().ToList()
        colProps.AddRange(objSeg.GetType().GetProperties().Where(Function(x) Not colProps.Any(Function(y) y.Name = x.Name)))
        Dim colElems As New List(Of String)
        For Each p In colProps.Where(Function(x) Regex.IsMatch(x.Name, "^" & sName & "\d{2}(\d{2})?$")).OrderBy(Function(x) x.Name, StringComparer.Ordinal)
            Dim iElem = CInt(p.Name.Substring(sName.Length, 2))
            Dim sVal = If(CStr(p.GetValue(objSeg, Nothing)), "")
            While colElems.Count < iElem : colElems.Add("") : End While
            If p.Name.Length > sName.Length + 2 Then
                colElems(iElem - 1) = (colElems(iElem - 1) & ":" & sVal).TrimStart(":"c).TrimEnd(":"c)
            Else
                colElems(iElem - 1) = sVal
            End If
        Next
        Return (sName & "*" & String.Join("*", colElems)).TrimEnd("*"c)
    End Function

    Private Shared Function Required(ByVal ParamArray aSegs As Object()) As Object()
        For Each o In aSegs
            CallByName(o, "Required", CallType.Let, True)
        Next
        Return aSegs
    End Function

    Private Shared Sub NewTransaction()
        Call New MITAREXTransHeader().SetCount()
    End Sub

    <Fact>
    Public Sub ProfessionalClaimComesOutAsOrderedSegments()
        NewTransaction()
        Dim colISA As New NGEPMCISASegments
        Dim objISA = colISA.AddInterchangeHeader()
        Dim oISA As _NGEPMIISASegment = objISA
        oISA.ISA01 = "00" : oISA.ISA03 = "00" : oISA.ISA05 = "ZZ" : oISA.ISA06 = "SENDER" : oISA.ISA07 = "ZZ" : oISA.ISA08 = "RECEIVER"
        oISA.ISA09 = "240105" : oISA.ISA10 = "1200" : oISA.ISA11 = "^" : oISA.ISA12 = "00501" : oISA.ISA14 = "0" : oISA.ISA15 = "T" : oISA.ISA16 = ":"
        Dim objGS = objISA.GSSegments.AddGroupHeader()
        Dim oGS As _NGEPMIGSSegment = objGS
        oGS.GS02 = "SENDER" : oGS.GS03 = "RECEIVER" : oGS.GS04 = "20240105" : oGS.GS05 = "1200" : objGS.GS08 = "005010X222A1"

        Dim objST = objGS.TransHeaders.Add()
        objST.STHeader.ImplementationConventionReference = "005010X222A1"
        Dim oBHT As BHT._NGEPMIBHTSegment = objST.BHTHeader
        oBHT.BHT02 = "00" : oBHT.BHT03 = "B1" : oBHT.BHT04 = "20240105" : oBHT.BHT05 = "1200" : oBHT.BHT06 = "CH"
        objST.NM1SubmitterNonPerson.OrganizationName = "CLINIC" : objST.NM1SubmitterNonPerson.IDCode = "S1"
        objST.NM1Receiver.OrganizationName = "PAYER" : objST.NM1Receiver.IDCode = "R1"

        Dim objBill = objST.BillingDetails.Add()
        With objBill.NM1BillingNonPerson
            .OrganizationName = "CLINIC" : .IDCode = "1234567893"
            .IDCodeQualifier = NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
        End With
        objBill.N3BillingAddress.Address1 = "1 MAIN ST"
        objBill.N4BillingCityStateZip.City = "TOWN" : objBill.N4BillingCityStateZip.State = "PA" : objBill.N4BillingCityStateZip.Zip = "19000"
        objBill.REFBillingSecondaryID.IDQual = REF.NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvStateLicNbr : objBill.REFBillingSecondaryID.ReferenceID = "L1"

        Dim objSub = objBill.SubscriberDetails.Add()
        CType(objSub.HLSubscriber, HL._NGEPMIHLSegment).HL04 = "0"
        Dim oSBR As SBR._NGEPMISBRSegment = objSub.SBRSubscriber
        oSBR.SBR01 = "P" : oSBR.SBR02 = "18" : oSBR.SBR09 = "CI"
        With objSub.NM1SubscriberPerson
            .LastName = "DOE" : .FirstName = "JOHN" : .IDCode = "M1"
            .IDCodeQualifier = NM1.NGEPMCNM1Segments.IDCodeQualifier2Constants.NGEPMIDCodeQual2MemberIDNum
        End With
        objSub.NM1PayerName.OrganizationName = "PAYER" : objSub.NM1PayerName.IDCode = "P1"

        Dim objClm = objSub.ClaimDetails.Add()
        Dim oCLM As CLM._NGEPMICLMSegment = objClm.CLMClaim
        oCLM.CLM01 = "PCN1" : oCLM.CLM02 = "100" : oCLM.CLM0501 = "11" : oCLM.CLM0502 = "B" : oCLM.CLM0503 = "1"
        oCLM.CLM06 = "Y" : oCLM.CLM07 = "A" : oCLM.CLM08 = "Y" : oCLM.CLM09 = "Y"
        objClm.HIDiagnosis.QualCode1 = HI.NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10 : objClm.HIDiagnosis.IndustryCode1 = "J069"
        Dim objLine = objClm.ServiceLines.Add()
        With objLine.SV1ProfService
            .ServiceIDQual = SV1.NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualHCPCS : .ProductID = "99213"
            .MonetaryAmount = "100" : .UnitForMeasurement = SV1.NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementUnit : .Quantity = "1"
        End With
        CType(objLine.SV1ProfService, SV1._NGEPMISV1Segment).SV10701 = "1"
        objLine.DTPServiceDate.DateTimePeriod = "20240105"

        Dim colBody = Required(objST.BHTHeader, objST.NM1SubmitterNonPerson, objST.NM1Receiver,
            objBill.HLProvider, objBill.NM1BillingNonPerson, objBill.N3BillingAddress, objBill.N4BillingCityStateZip, objBill.REFBillingSecondaryID,
            objSub.HLSubscriber, objSub.SBRSubscriber, objSub.NM1SubscriberPerson, objSub.NM1PayerName,
            objClm.CLMClaim, objClm.HIDiagnosis, objLine.LXService, objLine.SV1ProfService, objLine.DTPServiceDate)
        objST.SetCount() : objGS.SetCount() : objISA.SetCount()

        Dim colFile As New List(Of Object) From {objISA, objGS, objST.STHeader}
        colFile.AddRange(colBody)
        colFile.AddRange({objST.SETrailer, objGS.GroupTrailer, objISA.InterchangeTrailer})
        Assert.Equal(New String() {
            "ISA*00**00**ZZ*SENDER*ZZ*RECEIVER*240105*1200*^*00501*000000001*0*T*:",
            "GS*HC*SENDER*RECEIVER*20240105*1200*1*X*005010X222A1",
            "ST*837*0001*005010X222A1",
            "BHT*0019*00*B1*20240105*1200*CH",
            "NM1*41*2*CLINIC*****46*S1",
            "NM1*40*2*PAYER*****46*R1",
            "HL*1**20*1",
            "NM1*85*2*CLINIC*****XX*1234567893",
            "N3*1 MAIN ST",
            "N4*TOWN*PA*19000",
            "REF*0B*L1",
            "HL*2*1*22*0",
            "SBR*P*18*******CI",
            "NM1*IL*1*DOE*JOHN****MI*M1",
            "NM1*PR*2*PAYER******P1",
            "CLM*PCN1*100***11:B:1*Y*A*Y*Y*B*AA:AA:AA*****P",
            "HI*ABK:J069",
            "LX*1",
            "SV1*HC:99213*100*UN*1***1",
            "DTP*472*D8*20240105",
            "SE*19*0001",
            "GE*1*1",
            "IEA*1*000000001"}, colFile.Select(Function(o) Seg(o)).ToArray())
    End Sub

    <Fact>
    Public Sub NextTransactionRestartsHLNumbersAndSegmentCount()
        NewTransaction()
        Dim colST As New MITAREXTransHeaders
        Dim objFirst = colST.Add()
        Dim objBill = objFirst.BillingDetails.Add()
        Required(objBill.HLProvider, objBill.SubscriberDetails.Add().HLSubscriber, objBill.SubscriberDetails.Add().HLSubscriber)
        Assert.Equal(3, objBill.SubscriberDetails(2).HLSubscriber.IDNumber)
        objFirst.SetCount()
        Assert.Equal("5", objFirst.SETrailer.NumberOfSegments)

        Dim objSecond = colST.Add()
        Dim objBill2 = objSecond.BillingDetails.Add()
        Dim objSub2 = objBill2.SubscriberDetails.Add()
        Required(objBill2.HLProvider)
        objSecond.SetCount()
        Assert.Equal("0002", CType(objSecond.SETrailer, SE._NGEPMISESegment).SE02)
        Assert.Equal(1, objBill2.HLProvider.IDNumber)
        Assert.Equal("1", objSub2.HLSubscriber.ParentIDNumber)
        Assert.Equal("3", objSecond.SETrailer.NumberOfSegments)
    End Sub

    <Fact>
    Public Sub SubscriberHLNumbersFollowAddsRemovesAndRefusedKeys()
        NewTransaction()
        Dim objBill = New MITAREXTransHeader().BillingDetails.Add()
        Dim colSub = objBill.SubscriberDetails
        colSub.Add("A") : colSub.Add("B") : colSub.Add("C")
        Assert.Throws(Of ArgumentException)(Function() colSub.Add("B"))
        Assert.Equal(3, colSub.Count)

        colSub.Remove("A")
        Assert.Equal({1, 2}, {colSub("B").HLSubscriber.IDNumber, colSub("C").HLSubscriber.IDNumber})
        ' the refused key took no number and Remove gives none back: billing 1, A-C 2-4, so D is 5
        Assert.Equal(5, colSub.Add("D").HLSubscriber.IDNumber)
        Dim objLines = objBill.SubscriberDetails("B").ClaimDetails.Add().ServiceLines
        objLines.Add() : objLines.Add()
        Assert.Equal("2", objLines(2).LXService.AssignedNumber)
    End Sub

    <Fact>
    Public Sub InterchangeRejectsUnknownUsageIndicatorAndNonNumericGroupCount()
        Dim colISA As New NGEPMCISASegments
        Dim objISA = colISA.AddInterchangeHeader()
        Dim oISA As _NGEPMIISASegment = objISA
        oISA.ISA15 = "P"
        Assert.Throws(Of ArgumentException)(Sub() oISA.ISA15 = "p")
        Assert.Equal("P", oISA.ISA15)
        Assert.ThrowsAny(Of InvalidCastException)(Sub() oISA.IEASegment.IEA01 = "")
        Assert.Equal("000000002", colISA.AddInterchangeHeader().InterchangeTrailer.ControlNbr)
    End Sub
End Class
