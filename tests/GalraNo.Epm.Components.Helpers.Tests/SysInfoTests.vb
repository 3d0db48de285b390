Imports GalraNo.Shared.SysInfo

Public Class SysInfoTests

    <Fact>
    Public Sub VersionIsTheSystemsMajorMinorAndBuild()
        Dim oInfo As New ZENREROSysInfo
        Dim v As Version = Environment.OSVersion.Version
        Assert.Equal(v.Major & "." & v.Minor & "." & v.Build, oInfo.Version)
        If Environment.OSVersion.Platform = PlatformID.Unix Then Assert.Equal("Unknown OS (" & oInfo.Version & ")", oInfo.OS)
    End Sub

End Class
