Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Shared.CmnDlgs

' Runs against the local database that db/setup.sh makes (DSN Interface58UD2): severities T076-*.
Public Class CommonDialogsTests
    Implements IDisposable

    Private ReadOnly db As DatabaseClient

    Public Sub New()
        db = New DatabaseClient(New InstanceMgr("GalraNo.Shared.Dialogs.Tests.CmnDlgs"), "Interface58UD2", "testuser", "<password>")
        db.ExecuteNonQuery("DELETE FROM diagnosis_severity_mstr WHERE severity_id LIKE 'T076-%'")
        db.ExecuteNonQuery("INSERT INTO diagnosis_severity_mstr (severity_id, description, note, delete_ind) VALUES ('T076-1', 'tmild076', 'first', 'N'), ('T076-2', 'tmoderate076', 'second', 'N'), ('T076-3', 'tmoderately old076', 'gone', 'Y')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.ExecuteNonQuery("DELETE FROM diagnosis_severity_mstr WHERE severity_id LIKE 'T076-%'")
        db.Dispose()
    End Sub

    ' Opens the severity search through the facade, as a caller does, and picks as a person would:
    ' types the start of a description, searches, moves the first hit across and presses OK (or sButton).
    Private Function PickSeverity(ByVal eMode As NGSearchDialogs.RETURN_MODE, ByVal sXmlIn As String, ByVal sTyped As String, ByVal found As List(Of String), Optional ByVal sButton As String = "cmdOK") As String
        Dim facade As New NGSearchDialogs
        facade.Init(db)
        Dim search As SearchSeverity = facade.SearchSeverity
        search.SearchReturnMode = eMode
        Return UiDriver.Run(
            Function()
                Dim sXml As String = sXmlIn
                search.Show(sXml)
                Return sXml
            End Function,
            Sub(form)
                If form.Name <> "frmSeverity" Then
                    found.Add("message: " & form.Text)
                    form.Close()
                    Return
                End If
                Dim lvwItems = UiDriver.Find(Of ListView)(form, "lvwItems")
                Dim lvwSelItems = UiDriver.Find(Of ListView)(form, "lvwSelItems")
                If sTyped IsNot Nothing AndAlso lvwItems.Items.Count = 0 Then
                    UiDriver.Find(Of TextBox)(form, "txtDescr").Text = sTyped
                    UiDriver.Find(Of Button)(form, "cmdSearch").PerformClick()
                    found.AddRange(lvwItems.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                    If lvwItems.Items.Count > 0 Then UiDriver.Find(Of Button)(form, "cmdToSelected").PerformClick()
                Else
                    found.AddRange(lvwSelItems.Items.Cast(Of ListViewItem).Select(Function(i) "picked: " & i.Text))
                    UiDriver.Find(Of Button)(form, sButton).PerformClick()
                End If
            End Sub)
    End Function

    <Fact>
    Public Sub SeveritySearchReturnsThePickedRow()
        Dim found As New List(Of String)

        Dim sXml As String = PickSeverity(NGSearchDialogs.RETURN_MODE.ngReturnData, "", "tmoder", found)

        ' Deleted rows are not offered; the first hit is the one moved across.
        Assert.Equal(New String() {"tmoderate076", "picked: tmoderate076"}, found.ToArray())
        Assert.Contains("<Rec><PK><severity_id>T076-2</severity_id></PK></Rec>", sXml.Replace(vbCrLf, ""))
        Assert.Contains("<RestoreSQL>", sXml)
    End Sub

    ' The XML of an earlier pick, handed in again, opens the dialog with that pick already chosen.
    <Fact>
    Public Sub AnEarlierPickComesBackChosen()
        Dim sFirst As String = PickSeverity(NGSearchDialogs.RETURN_MODE.ngReturnData, "", "tmild", New List(Of String))
        Dim found As New List(Of String)

        Dim sAgain As String = PickSeverity(NGSearchDialogs.RETURN_MODE.ngReturnData, sFirst, Nothing, found)

        Assert.Equal(New String() {"picked: tmild076"}, found.ToArray())
        Assert.Equal(sFirst, sAgain)
    End Sub

    ' Cancel hands back the pick the dialog was opened with, not what was moved across meanwhile.
    <Fact>
    Public Sub CancelKeepsTheEarlierPick()
        Dim sFirst As String = PickSeverity(NGSearchDialogs.RETURN_MODE.ngReturnData, "", "tmild", New List(Of String))

        Dim sAgain As String = PickSeverity(NGSearchDialogs.RETURN_MODE.ngReturnData, sFirst, "tmoder", New List(Of String), "cmdCancel")

        Assert.Equal(sFirst, sAgain)
    End Sub

    ' In SQL mode the pick comes back as the statement that selects it, not as keys.
    <Fact>
    Public Sub SqlModeReturnsTheStatement()
        Dim sXml As String = PickSeverity(NGSearchDialogs.RETURN_MODE.ngReturnSQL, "", "tmild", New List(Of String))

        Assert.DoesNotContain("<Rec>", sXml)
        Dim iStart As Integer = sXml.IndexOf("<SQL>") + 5
        Dim sSql As String = sXml.Substring(iStart, sXml.IndexOf("</SQL>") - iStart)
        Assert.Equal("T076-1", db.ExecuteSmartValue(sSql).GetString())
    End Sub

    ' A dialog read from the facade before it has a database connection raises error 2010.
    <Fact>
    Public Sub DialogWithoutConnectionRaises()
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() New NGSearchDialogs().SearchSeverity)

        Assert.Equal("Connection was not initialized.", ex.Message)
    End Sub

End Class
