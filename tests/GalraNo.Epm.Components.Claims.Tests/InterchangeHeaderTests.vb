Imports Xunit
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Claim

' The interchange header (041): ISA11 is "U" until a repetition separator is given, then that separator.
Public Class InterchangeHeaderTests

    <Fact>
    Public Sub ControlStandardsIdIsUUntilASeparatorIsGiven()
        Dim objISA As New MITAREXInterchangeHeader
        Assert.Equal("U", objISA.ControlStandardsID)
        objISA.RepetitionSeparator = "^"
        Assert.Equal("^", objISA.ControlStandardsID)
    End Sub

End Class
