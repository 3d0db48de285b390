Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.[Shared].CMN
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.MainApplication.Common

' The CMN dialogs (205), opened as the encounter payer (139) and the CMN list open them: the shared
' helpers of modCommon set by the program, the user signed on through the local database (db/,
' DSN Interface58UD2). The EPM database object (170) is not connected here (it waits for the SQL Server stand-in),
' so each job is followed to its first call of that object and the rules before it are tested.
Public Class CmnTests

    Private Const Dsn As String = "Interface58UD2"
    Private Const DbUser As String = "testuser"
    Private Const DbPassword As String = "<password>"
    ' A user in one security group of practice 0001, as the sign-on finds him.
    Private Const UserId As Integer = 20501
    Private Shared ReadOnly s_Lock As New Object

    Public Sub New()
        SyncLock s_Lock
            If InstanceMgr.ProcessInstance Is Nothing Then
                InstanceMgr.InitializeProcessInstance(New InstanceMgr("GalraNo.Shared.CMN.Tests"))
            End If
        End SyncLock
        Using db As New DatabaseClient(InstanceMgr.ProcessInstance, Dsn, DbUser, DbPassword)
            Execute(db, "DELETE FROM user_group_xref WHERE user_id = @p0", UserId)
            Execute(db, "DELETE FROM user_mstr WHERE user_id = @p0", UserId)
            Execute(db, "DELETE FROM security_groups WHERE group_id = @p0", UserId)
            Execute(db, "INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, 'cmn.clerk', '', '', 0, 'N', 'Clerk', 'Cmn')", UserId)
            Execute(db, "INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, '00001', '0001', 'CMN clerks')", UserId)
            Execute(db, "INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p0)", UserId)
        End Using
    End Sub

    Private Shared Sub Execute(ByVal db As DatabaseClient, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        db.ExecuteNonQuery(sql, pars.ToArray())
    End Sub

    ' The helpers the program has set by the time a CMN dialog opens: the signed-on user's
    ' practice and the security object pointed at the database.
    Private Shared Sub SignOn(ByVal sPracticeID As String)
        Dim oMisc As New MITAREXMisc()
        oMisc.User = CStr(UserId)
        oMisc.PracticeID = sPracticeID
        modCommon.gcMisc = oMisc
        modCommon.gcODBC = New NGEPMCDB()
        Dim oSecurity As New MITAREXSecurity()
        oSecurity.DSN = Dsn
        oSecurity.DBUser = DbUser
        oSecurity.DBPwd = DbPassword
        modCommon.gcSecurity = oSecurity
    End Sub

    ' Mono's message box keeps its text in a private field.
    Private Shared Function MessageText(ByVal form As Form) As String
        Dim field = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return If(field Is Nothing, form.Text, CStr(field.GetValue(form)))
    End Function

    ' The CMN dialog for encounter E1 and payer PP1, as the payer screen's CMN item sets it.
    Private Shared Function NewCmn() As NGEPMCMN
        Dim oCMN As New NGEPMCMN()
        oCMN.PersonPayerID = "PP1"
        oCMN.EncID = "E1"
        oCMN.PersonID = "P1"
        oCMN.SelectedInsIndex = 0
        Return oCMN
    End Function

    ' Opens the CMN dialog, answers each message box with the button named [answer] (closing boxes
    ' without one) and hands the dialog to [act] once its Load is done; the test closes it after
    ' that. Returns the messages and whether the dialog closed on its own.
    Private Shared Function RunCmn(ByVal act As Action(Of NGEPMCMN), ByVal answer As String, ByRef bClosedItself As Boolean) As List(Of String)
        Dim shown As New List(Of String)
        Dim acted As Boolean
        Dim closedByTest As Boolean
        UiDriver.Run(Function()
                         ' Disposed on its own thread: Mono's finalizer cannot dispose a form.
                         Using oCMN = NewCmn()
                             oCMN.ShowDialog()
                         End Using
                         Return True
                     End Function,
                     Sub(form)
                         If TypeOf form Is NGEPMCMN Then
                             ' Disabled while one of its message boxes is open.
                             If Not form.CanSelect Then Return
                             If acted Then
                                 closedByTest = True
                                 form.Close()
                             Else
                                 acted = True
                                 act(CType(form, NGEPMCMN))
                             End If
                         Else
                             shown.Add(MessageText(form))
                             Dim button = form.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = answer)
                             If button IsNot Nothing Then button.PerformClick() Else form.Close()
                         End If
                     End Sub)
        bClosedItself = Not closedByTest
        Return shown
    End Function

    ' Job: a CMN per encounter and payer. Signed on, the dialog gets past its security login and
    ' stops at its lists' first database call (CSQL's select of the encounter's payers through the
    ' unopened 170 object); the location check that follows stops at the same object, so the dialog
    ' stays open and editable.
    <Fact>
    Public Sub CmnDialogSignsOnAndStopsAtTheFirstDatabaseCall()
        SignOn("0001")
        Dim closedItself As Boolean
        Dim shown = RunCmn(Sub(form)
                           End Sub, "OK", closedItself)
        Assert.Equal(2, shown.Count)
        Assert.Contains("Error Source:  GalraNo.Epm.Components.Odbc", shown(0))
        Assert.Contains("NGEPMCMN.CSQL", shown(0))
        Assert.Contains("NGEPMCMN.GetLocationId", shown(1))
        Assert.False(closedItself)
    End Sub

    ' The login comes first: a user outside the dialog's practice is refused and Load stops before
    ' any list is read.
    <Fact>
    Public Sub CmnDialogStopsWhenTheSecurityLoginIsRefused()
        SignOn("0999")
        Dim closedItself As Boolean
        Dim shown = RunCmn(Sub(form)
                           End Sub, "OK", closedItself)
        Assert.Equal(1, shown.Count)
        Assert.Contains("Unable to access security module", shown(0))
    End Sub

    ' OK needs a CMN form: without one the dialog says so and stays open, writing nothing.
    <Fact>
    Public Sub OkWithoutACmnFormIsRefused()
        SignOn("0001")
        Dim closedItself As Boolean
        Dim shown = RunCmn(Sub(form) UiDriver.Find(Of Button)(form, "cmdOK").PerformClick(), "OK", closedItself)
        Assert.Equal("Please select a CMN form.", shown.Last())
        Assert.False(closedItself)
    End Sub

    ' Clear Form asks first: Cancel keeps the dialog; OK closes it, and with no CMN loaded there is
    ' nothing to delete (no statement reaches the database).
    <Theory>
    <InlineData("Cancel", False)>
    <InlineData("OK", True)>
    Public Sub ClearFormDeletesOnlyAfterConfirmation(ByVal answer As String, ByVal bCloses As Boolean)
        SignOn("0001")
        Dim closedItself As Boolean
        Dim shown = RunCmn(Sub(form) UiDriver.Find(Of Button)(form, "cmdClearForm").PerformClick(), answer, closedItself)
        Assert.StartsWith("This will delete all data associated with this CMN form", shown.Last())
        Assert.Equal(3, shown.Count)
        Assert.Equal(bCloses, closedItself)
    End Sub

    ' Height and weight keep digits and one period (a second period is dropped), the months only
    ' digits.
    <Fact>
    Public Sub NumberBoxesKeepOnlyTheirCharacters()
        SignOn("0001")
        Dim height As String = Nothing
        Dim months As String = Nothing
        Dim closedItself As Boolean
        RunCmn(Sub(form)
                   Dim txtHeight = UiDriver.Find(Of TextBox)(form, "txtHeight")
                   txtHeight.Text = "5a.9.1"
                   height = txtHeight.Text
                   Dim txtMaxMonths = UiDriver.Find(Of TextBox)(form, "txtMaxMonths")
                   txtMaxMonths.Text = "12m"
                   months = txtMaxMonths.Text
               End Sub, "OK", closedItself)
        Assert.Equal("5.91", height)
        Assert.Equal("12", months)
    End Sub

    ' Leaving an answer cell tidies it by its question's answer type (hidden column 4): a percent
    ' keeps digits and one decimal and gets its "%" (three whole digits become 100.0%), a date's
    ' year is held to 1900-2099. The grid's LeaveCell handler is called as the grid raises it.
    <Theory>
    <InlineData("5", "abc12.345", "12.3%")>
    <InlineData("5", "150", "100.0%")>
    <InlineData("5", "5.", "5.0%")>
    <InlineData("4", "1/2/1850", "1/2/1900")>
    <InlineData("4", "3/4/2150", "3/4/2099")>
    Public Sub LeavingAnAnswerTidiesItByItsType(ByVal sType As String, ByVal sTyped As String, ByVal sExpected As String)
        SignOn("0001")
        Dim result As Object = Nothing
        Dim closedItself As Boolean
        RunCmn(Sub(form)
                   Dim grid = UiDriver.Find(Of GalraNo.Epm.Components.UI.MITAREXSpread)(form, "sprCmnQuestions")
                   grid.SetText(4, 1, sType)
                   grid.SetText(3, 1, sTyped)
                   Dim handler = GetType(NGEPMCMN).GetMethod("sprCmnQuestions_LeaveCell", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                   handler.Invoke(form, New Object() {grid, New GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs(3, 1, 3, 2, False)})
                   grid.GetText(3, 1, result)
               End Sub, "OK", closedItself)
        Assert.Equal(sExpected, CStr(result))
    End Sub

    ' A new CMN with only the height entered is saved on OK: the form chosen (without its questions, which
    ' are read from the unopened database), OK goes on to the insert, whose first database call reports.
    <Fact>
    Public Sub OkSavesANewCmnWhereOnlyTheHeightWasEntered()
        SignOn("0001")
        Dim closedItself As Boolean
        Dim shown = RunCmn(Sub(form)
                               Dim forms = UiDriver.Find(Of GalraNo.Epm.Components.UI.MITAREXComboEx)(form, "cboCMNFormnumber")
                               forms.Items.Add(0, "C1", "484" & vbTab & "Oxygen" & vbTab & "E1390")
                               forms.ListIndex = 0
                               UiDriver.Find(Of TextBox)(form, "txtHeight").Text = "64"
                               UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                           End Sub, "OK", closedItself)
        Assert.Equal(3, shown.Count)
        Assert.Contains("NGEPMCMN.CSQL", shown(2))
    End Sub

    ' With a date entered, picking a CMN form asks first; No leaves the CMN as it was: no form chosen.
    <Fact>
    Public Sub AnsweringNoToAnotherFormKeepsTheCmnAsItWas()
        SignOn("0001")
        Dim cmnId As String = "?"
        Dim index As Integer
        Dim closedItself As Boolean
        Dim shown = RunCmn(Sub(form)
                               CObj(UiDriver.Find(Of Control)(form, "txtCertificationDate")).CtlText = "03/04/2024"
                               Dim forms = UiDriver.Find(Of GalraNo.Epm.Components.UI.MITAREXComboEx)(form, "cboCMNFormnumber")
                               forms.Items.Add(0, "C1", "484" & vbTab & "Oxygen" & vbTab & "E1390")
                               forms.ListIndex = 0
                               forms.DoClick()
                               cmnId = form.CMNID
                               index = forms.SelectedIndex
                           End Sub, "No", closedItself)
        Assert.StartsWith("If you change the CMN form", shown.Last())
        Assert.Null(cmnId)
        Assert.Equal(-1, index)
    End Sub

    ' Changing the insurance and cancelling its prompt goes back to the payer chosen before. The combo's
    ' Change handler is called as the combo raises it on a pick.
    <Fact>
    Public Sub CancellingAnInsuranceChangeKeepsThePreviousPayer()
        SignOn("0001")
        Dim index As Integer
        Dim closedItself As Boolean
        RunCmn(Sub(form)
                   Dim ins = UiDriver.Find(Of GalraNo.Epm.Components.UI.MITAREXComboEx)(form, "cboIns")
                   ins.Items.Add(0, "PP1", "First Plan")
                   ins.Items.Add(1, "PP2", "Second Plan")
                   ins.SelectedIndex = 0
                   ins.SelectedIndex = 1
                   Dim handler = GetType(NGEPMCMN).GetMethod("cboIns_Change", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                   handler.Invoke(form, New Object() {ins, EventArgs.Empty})
                   index = ins.SelectedIndex
               End Sub, "Cancel", closedItself)
        Assert.Equal(0, index)
    End Sub

    ' The CMN list of an encounter on a database object that was never opened (the CMN saved for an
    ' encounter's payer on an open one is VB17's): its Load sets up the list, whose database call
    ' (DBTransMulti of the 170 object) fails, and the list loader has no error handler, so the error
    ' leaves Load.
    <Fact>
    Public Sub CmnListOnAnUnopenedDatabaseFailsOutOfItsLoad()
        SignOn("0001")
        Dim errors As New List(Of Exception)
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(sender, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, onError
        Try
            UiDriver.Run(Function()
                             Using oList As New frmCMNINfo("E1")
                                 oList.ShowDialog()
                             End Using
                             Return True
                         End Function,
                         Sub(form) form.Close())
        Finally
            RemoveHandler Application.ThreadException, onError
        End Try
        Assert.Equal(1, errors.Count)
        Assert.Contains("NGEPMCDB.DBTransMulti", errors(0).StackTrace)
        Assert.Contains("frmCMNINfo.Sql", errors(0).StackTrace)
    End Sub

End Class
