Imports GalraNo.Epm.Components.CcowMisc

Public Class CcowMiscTests

    <Fact>
    Public Sub DefinedMessagesAreJoinedInTheOrderGiven()
        Dim oCcow As New NGEPMCCCOWMisc
        oCcow.InitializeCollection()
        oCcow.CCOWDefinedMessage = "Unsaved charges"
        oCcow.CCOWDefinedMessage = "Open appointment"
        oCcow.CCOWDefinedMessage = "Pending claim"

        Assert.Equal("Unsaved charges, Open appointment, Pending claim", oCcow.CCOWBuildDefinedMessage())
    End Sub

    <Fact>
    Public Sub DestroyedOrEmptyListBuildsNoMessage()
        Dim oCcow As New NGEPMCCCOWMisc
        oCcow.InitializeCollection()
        Assert.Null(oCcow.CCOWBuildDefinedMessage())

        oCcow.CCOWDefinedMessage = "Unsaved charges"
        oCcow.CCOWDefinedMessageDestroy()
        Assert.Null(oCcow.CCOWBuildDefinedMessage())
    End Sub

End Class
