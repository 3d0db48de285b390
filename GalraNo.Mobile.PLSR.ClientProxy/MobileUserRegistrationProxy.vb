''' <summary>The mobile user registration service: registers a user for the mobile applications.</summary>
<ServiceContract()>
Public Interface IMobileUserRegistration
    <OperationContract()>
    Sub RegisterUser(ByVal userId As Integer)
End Interface

''' <summary>
''' Client of the mobile user registration service, through the client endpoint of that contract in
''' the program's configuration. The channel is opened by each call, so a missing endpoint or an
''' unreachable service shows as the call's exception.
''' </summary>
Public Class MobileUserRegistrationProxy
    Public Const EndpointName As String = "MobileUserRegistration"

    Public Sub RegisterUser(ByVal userId As Integer)
        Dim factory As New ChannelFactory(Of IMobileUserRegistration)(EndpointName)
        Try
            Dim channel As IMobileUserRegistration = factory.CreateChannel()
            channel.RegisterUser(userId)
            CType(channel, ICommunicationObject).Close()
            factory.Close()
        Catch
            factory.Abort()
            Throw
        End Try
    End Sub
End Class
