Imports GalraNo.Epm.Components.Insurance.AuthMaint

' The authorisation screens (180) read and write through the EPM database object (part 170), which
' is not connected here (its connection waits for the SQL Server stand-in), so no row is read or saved: the maintenance dialog opens after
' reporting the failed load, and the tests take its paths up to the database.
Public Class AuthorizationTests

    Private Shared Function NewAuthorizations() As MITAREXAuthorizations
        Dim oAuth As New MITAREXAuthorizations(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings())
        oAuth.PersonID = "P1"
        oAuth.InsuredPersonID = "P1"
        oAuth.PayerID = "PAY1"
        oAuth.PersonPayerID = "PP1"
        Return oAuth
    End Function

    Friend Shared Function MessageText(ByVal form As Form) As String
        ' Mono's message box keeps its text in a private field.
        Dim f = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(f Is Nothing, form.Text, CStr(f.GetValue(form)))
    End Function

    ' Adding a new authorisation: the code comes in filled, and OK without an effective date is
    ' refused by the required-field check (nothing is saved); Cancel then closes the dialog.
    <Fact>
    Public Sub NewAuthorisationWithoutDatesIsRefused()
        Dim oAuth = NewAuthorizations()
        Dim messages As New List(Of String)
        Dim sCode As String = Nothing
        Dim clicked As Boolean = False
        UiDriver.Run(Function()
                         oAuth.OpenAuthMaintenance("", "A100")
                         Return True
                     End Function,
                     Sub(form)
                         If form.Name = "frmAuthMaint" Then
                             sCode = UiDriver.Find(Of Control)(form, "txtAuthCode").Text
                             If Not clicked Then
                                 clicked = True
                                 UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                             Else
                                 UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick()
                             End If
                         Else
                             messages.Add(MessageText(form))
                             form.Close()
                         End If
                     End Sub)
        Assert.Equal("A100", sCode)
        Assert.Equal(2, messages.Count)
        Assert.Equal("Effective Date must be entered.", messages(1))
    End Sub

End Class
