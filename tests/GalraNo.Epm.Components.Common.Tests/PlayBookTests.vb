Imports GalraNo.Epm.Components.Playbook

Public Class PlayBookTests

    ' A form or object that takes part in the playbook: the playbook calls its MMProcessMessage late bound.
    Public Class Receiver
        Public Tag As String
        Public ReadOnly Got As New List(Of String)
        Public PlayBook As MITAREXPlayBook

        Public Sub MMProcessMessage(ByVal eMsgID As QBCalls, ByVal objCaller As Object, ByVal ParamArray avParms() As Object)
            Got.Add(CInt(eMsgID) & ":" & String.Join(",", avParms))
            ' A DLL that unloads takes itself off the playbook while handling the message.
            If eMsgID = QBCalls.mmWRUnloadDlls AndAlso PlayBook IsNot Nothing Then PlayBook.MMUnRegObject(Me)
        End Sub
    End Class

    Public Class OtherReceiver
        Inherits Receiver
    End Class

    <Fact>
    Public Sub PostedMessageReachesTheGivenFormsAndEveryRegisteredObject()
        Dim oBook As New MITAREXPlayBook
        Dim oForm As New Receiver
        Dim oObj As New OtherReceiver
        oBook.MMForms = New ArrayList From {oForm}
        oBook.MMRegObject(oObj)

        oBook.MMPostMessage(QBCalls.mmWRVerifyAppt, Me, "A", 42)
        oBook.MMPostMessage(QBCalls.mmWRCollectPatientPayment, Me)

        Assert.Equal({"1002:A,42", "1001:"}, oForm.Got)
        Assert.Equal({"1002:A,42", "1001:"}, oObj.Got)
    End Sub

    <Fact>
    Public Sub UnloadMessageLetsEachObjectUnregisterItselfWithoutSkippingOthers()
        Dim oBook As New MITAREXPlayBook
        oBook.MMForms = New ArrayList
        Dim oFirst As New Receiver With {.PlayBook = oBook}
        Dim oSecond As New OtherReceiver With {.PlayBook = oBook}
        oBook.MMRegObject(oFirst)
        oBook.MMRegObject(oSecond)

        oBook.MMPostMessage(QBCalls.mmWRUnloadDlls, Me, "x")
        oBook.MMPostMessage(QBCalls.mmWRVerifyAppt, Me, "y")

        Assert.Equal({CInt(QBCalls.mmWRUnloadDlls) & ":x"}, oFirst.Got)
        Assert.Equal(oFirst.Got, oSecond.Got)
    End Sub

    <Fact>
    Public Sub UnregisterRemovesEveryObjectOfTheCallersType()
        Dim oBook As New MITAREXPlayBook
        oBook.MMForms = New ArrayList
        Dim oA As New Receiver, oB As New Receiver, oKeep As New OtherReceiver
        oBook.MMRegObject(oA)
        oBook.MMRegObject(oKeep)
        oBook.MMRegObject(oB)

        oBook.MMUnRegObject(New Receiver)
        oBook.MMPostMessage(QBCalls.mmWRVerifyAppt, Me)

        Assert.Empty(oA.Got)
        Assert.Empty(oB.Got)
        Assert.Single(oKeep.Got)
    End Sub

    ' A report designer window as the playbook sees it: matched by type name and Tag.
    Public Class frmRptDesigner
        Public Tag As String
        Public WindowState As FormWindowState = FormWindowState.Minimized
    End Class

    <Fact>
    Public Sub RegisteredReportDesignerIsFoundByTagRestoredAndUnregisteredByTag()
        Dim oBook As New MITAREXPlayBook
        Dim oR1 As New frmRptDesigner With {.Tag = "R1"}
        Dim oR2 As New frmRptDesigner With {.Tag = "R2"}
        oBook.MMRegObject(oR1)
        oBook.MMRegObject(oR2)

        Assert.True(oBook.DLLFormLoaded("R1"))
        Assert.Equal(FormWindowState.Normal, oR1.WindowState)
        Assert.Equal(FormWindowState.Minimized, oR2.WindowState)
        Assert.False(oBook.DLLFormLoaded("R3"))

        oBook.MMUnRegReportObject(New frmRptDesigner With {.Tag = "R1"})
        Assert.False(oBook.DLLFormLoaded("R1"))
        Assert.True(oBook.DLLFormLoaded("R2"))
    End Sub

    <Fact>
    Public Sub EmrReportModeDeliversNothing()
        Dim oBook As New MITAREXPlayBook
        oBook.MMForms = New ArrayList
        Dim oObj As New Receiver
        oBook.MMRegObject(oObj)
        oBook.EMRReport = True

        oBook.MMPostMessage(QBCalls.mmWRVerifyAppt, Me)

        Assert.Empty(oObj.Got)
        Assert.False(oBook.DLLFormLoaded("any"))
    End Sub

    ' Status bar parts as the host hands them in: a text panel and a progress label.
    Public Class Panel
        Public Text As String = "old"
        Public Left As Integer = 9000
        Public Width As Integer
        Public Visible As Boolean
        Public Value As Integer
        Public Refreshed As Integer
        Public Sub Refresh()
            Refreshed += 1
        End Sub
    End Class

    <Fact>
    Public Sub StatusMessagesSetThePanelTextAndFloodMovesThePercentLabel()
        Dim oBook As New MITAREXPlayBook
        Dim oPanel As New Panel, oVersion As New Panel, oPercent As New Panel

        oBook.MMStatusMsg(StatusMsgCalls.mmStatusReady)
        Assert.Equal("old", oPanel.Text)

        oBook.MMStatusInit(oPanel, oVersion, oPercent)
        oBook.MMStatusMsg(StatusMsgCalls.mmStatusLoadingForm, "Charges")
        Assert.Equal("Loading Charges, please wait...", oPanel.Text)

        oBook.MMStatusMsg(StatusMsgCalls.mmStatusFlood, "45")
        Assert.Equal("Loading Charges, please wait...", oPanel.Text)
        Assert.Equal(3600, oPercent.Width)
        Assert.Equal(9000 - 3600 - 15, oPercent.Left)
        Assert.True(oPercent.Visible)
        Assert.Equal(45, oPercent.Value)

        oBook.MMStatusMsg(StatusMsgCalls.mmStatusReady)
        Assert.Equal("Ready", oPanel.Text)
    End Sub
End Class
