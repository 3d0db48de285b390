' Gives COM clients the machine's IPv4 address as a single number. COM creates the object through
' the parameterless constructor, so InitCom supplies the shared objects afterwards. .NET callers
' can pass them to the second constructor instead.
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc

<ComClass(ZENREROSystem.ClassId, ZENREROSystem.InterfaceId, ZENREROSystem.EventsId)> _
Public Class ZENREROSystem

#Region "COM vars"

    Public Const ClassId As String = "54ae3dbc-60e4-405e-9a85-8a85ebf26bde"
    Public Const InterfaceId As String = "068cf0be-d08c-40b2-88ed-760109f74d3b"
    Public Const EventsId As String = "3e2a8318-1c8f-47b2-ba65-7d29ad5b7c2a"

    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

#End Region

    Private mcMisc As MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB

    Public Sub New()

    End Sub

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub


    Public ReadOnly Property IPAddress() As String
        Get
            Dim sHostAddress() As String
            Dim dHostAddress As Double
            Dim i As Short
            Dim sHostName As String = String.Empty

            sHostName = NGCTCP.GetIPAddress(mcMisc, "")
            sHostAddress = Split(sHostName, ".")
            For i = 0 To 3
                sHostAddress(i) = VB6.Format(sHostAddress(i), "000")
                dHostAddress = CStr(dHostAddress) & sHostAddress(i)
            Next

            IPAddress = dHostAddress

        End Get
    End Property

End Class
