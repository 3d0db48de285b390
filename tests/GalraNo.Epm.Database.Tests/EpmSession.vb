Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' The session objects that the EPM start (GalraNo.Epm.MainApplication's modMain.Start) makes before its login,
''' with what a login leaves on them: the session object (user, practice, enterprise) and the database object opened
''' from NGConfig.INI and the DSN NGProd (EpmDatabase). The licence check that follows the login refuses here, so a
''' test's tries begin behind it with these objects. Rows are written and removed through the local DSN.
''' </summary>
Friend Class EpmSession
    Implements IDisposable

    Public ReadOnly Misc As New MITAREXMisc
    Public ReadOnly Odbc As New NGEPMCDB
    Public ReadOnly Local As DatabaseClient

    Public Sub New(ByVal user As Integer, ByVal practice As String, ByVal enterprise As String)
        EpmDatabase.Ready()
        Odbc.MMMisc = Misc
        If Odbc.DBInitEnvironment() <> -1 Then Throw New InvalidOperationException("The EPM database did not open.")
        Misc.User = CStr(user)
        Misc.PracticeID = practice
        Misc.EnterpriseID = enterprise
        Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
    End Sub

    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Local.ExecuteNonQuery(sql, Params(values))
    End Sub

    Public Function Value(ByVal sql As String, ByVal ParamArray values() As Object) As SmartValue
        Return Local.ExecuteSmartValue(sql, Params(values))
    End Function

    Private Shared Function Params(ByVal values() As Object) As SmartParam()
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        Return pars.ToArray()
    End Function

    ''' <summary>The text of a message box that the EPM shows (MITAREXMisc's or Windows Forms'), else the form's name.</summary>
    Public Shared Function MessageText(ByVal form As Form) As String
        Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return If(text Is Nothing, form.Name, CStr(text.GetValue(form)))
    End Function

    ''' <summary>Runs a call as the program's screen would (UiDriver), closing each window that opens; returns their texts.</summary>
    Public Shared Function Shown(ByVal [call] As Action) As List(Of String)
        Dim texts As New List(Of String)
        UiDriver.Run(Function()
                         [call]()
                         Return True
                     End Function,
                     Sub(form)
                         texts.Add(MessageText(form))
                         form.Close()
                     End Sub)
        Return texts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Local.Dispose()
    End Sub

End Class
