Imports GalraNo.[Shared].CMN
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common

Public Class CmnTests

    Private Shared Function WindowsOpenedBy(ByVal [call] As Action) As List(Of String)
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         [call]()
                         Return True
                     End Function,
                     Sub(form)
                         Dim t As String = form.GetType().Name & ":" & form.Text
                         For Each c As Control In form.Controls
                             t &= "|" & c.GetType().Name & "=" & c.Text
                         Next
                         shown.Add(t)
                         form.Close()
                     End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub Probe1()
        Dim oCMN As New NGEPMCMN()
        oCMN.PersonPayerID = "PP1"
        oCMN.EncID = "E1"
        oCMN.PersonID = "P1"
        oCMN.SelectedInsIndex = 0
        oCMN.MMMisc = New MITAREXMisc()
        oCMN.MMODBC = New NGEPMCDB()
        Dim shown = WindowsOpenedBy(Sub() oCMN.ShowDialog())
        Assert.Equal("x", String.Join(" ## ", shown))
    End Sub

    <Fact>
    Public Sub Probe2()
        modCommon.gcMisc = New MITAREXMisc()
        modCommon.gcODBC = New NGEPMCDB()
        Dim shown = WindowsOpenedBy(Sub() Call New frmCMNINfo("E1").ShowDialog())
        Assert.Equal("x", String.Join(" ## ", shown) & " sec=" & (modCommon.gcSecurity Is Nothing) & " misc=" & (modCommon.gcMisc Is Nothing))
    End Sub

End Class
