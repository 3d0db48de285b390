Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

''' <summary>The EPM screens' shared behaviour: field behaviour (168) and the base form's tab order (027).</summary>
Public Class EpmBaseTests

    <Fact>
    Public Sub PhoneField_OffersTheDefaultAreaCodeAndDropsItWhenNothingFollows()
        Dim oMisc As New MITAREXMisc
        Dim oODBC As New NGEPMCDB
        oODBC.MMMisc = oMisc
        Dim settings As New MITAREXEventSettings(oMisc, oODBC)
        settings.DefaultAreaCode = "617"
        Using phone As New MaskedTextBox()
            settings.UseObject(phone, EventAction.ngEALoadPhone)
            Assert.Equal("(###) ###-####", phone.Mask)

            settings.UseObject(phone, EventAction.ngEAGotFocusPhone)
            Assert.Equal("617", phone.Text)
            settings.UseObject(phone, EventAction.ngEALostFocusPhone)
            Assert.Equal(String.Empty, phone.Text)

            phone.Text = "6175550100"
            settings.UseObject(phone, EventAction.ngEALostFocusPhone)
            Assert.Equal("6175550100", phone.Text)
        End Using
    End Sub

    Private Class TabOrderForm
        Inherits NGEPMBaseForm

        Public ReadOnly Frame As New Panel()
        Public ReadOnly Entry As New TextBox()
        Public ReadOnly Other As New Button()

        Public Sub New()
            Other.TabIndex = 0
            Frame.TabIndex = 1
            Frame.Controls.Add(Entry)
            Controls.Add(Other)
            Controls.Add(Frame)
        End Sub

        Public Sub PutFirst(ByVal ctl As Control)
            SetToTopTabIndex(ctl)
        End Sub
    End Class

    <Fact>
    Public Sub SetToTopTabIndex_PutsTheControlAndItsContainersFirst()
        Using frm As New TabOrderForm()
            frm.PutFirst(frm.Entry)

            Assert.Equal(0, frm.Entry.TabIndex)
            Assert.Equal(0, frm.Frame.TabIndex)
            Assert.True(frm.Frame.TabStop)
            Assert.Equal(1, frm.Other.TabIndex)
        End Using
    End Sub
End Class
