Imports Xunit
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment

Partial Public Class HiSegmentTests

    ' Other procedures coded in ICD-10: every composite carries the BBQ qualifier, not only HI01.
    <Fact>
    Public Sub OtherProceduresInIcd10PrintTheirQualifierInEveryComposite()
        Dim objProc As New HI.NGEPMCHIOtherProc
        objProc.QualCode1 = HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
        objProc.IndustryCode1 = "0DTJ4ZZ"
        objProc.QualCode2 = HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
        objProc.IndustryCode2 = "0FT44ZZ"
        Dim objSeg As HI._NGEPMIHISegment = objProc

        Assert.Equal("BBQ:0DTJ4ZZ*BBQ:0FT44ZZ", objSeg("*", ":"))
    End Sub
End Class
