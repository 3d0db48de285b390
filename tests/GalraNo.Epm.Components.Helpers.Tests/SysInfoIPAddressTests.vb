Imports GalraNo.Shared.SysInfo

Public Class SysInfoIPAddressTests

    ' The machine information that the report library and the images component create (New, which initialises it)
    ' gives this machine's IP version 4 address.
    <Fact>
    Public Sub IPAddressIsAnAddressOfThisMachine()
        Dim oInfo As New ZENREROSysInfo
        Dim oAddress As System.Net.IPAddress = System.Net.IPAddress.Parse(oInfo.IPAddress)
        Assert.Equal(System.Net.Sockets.AddressFamily.InterNetwork, oAddress.AddressFamily)
        Assert.Contains(oAddress, System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName()))
        Assert.Equal(oInfo.IPAddress, oInfo.GetIPAddress())
    End Sub

End Class
