Imports GalraNo.Epm.Components.Tasks.Action

' The task actions reach the database only through the EPM database object (part 170), whose start
' paths read NGConfig.INI from the folder kernel32's GetWindowsDirectory names (ReadIniSettings), ask
' advapi32's GetUserName for the user and then connect. The connection waits for the SQL Server
' stand-in, so no task reaches the database; the tests below take the path up to the connection and
' the rules that run without it.
Public Class TaskActionTests

    ' Started with a DSN, the task actions open the database through 170's DBInitDSN, which gets past
    ' the Windows calls and stops at the connection; InitODBC leaves on that status, and in its silent
    ' mode the start ends quietly with no database client.
    <Fact>
    Public Sub StartWithADsnStopsAtTheConnection()
        Dim messages As New List(Of String)
        Dim oAction As New MITAREXTaskAction()
        oAction.PracticeID = "0211"
        oAction.EnterpriseID = "T0211"
        oAction.DSN = "Interface58UD2"
        UiDriver.Run(Function()
                         oAction.InitDSN()
                         Return True
                     End Function,
                     Sub(form)
                         messages.Add(form.Text)
                         form.Close()
                     End Sub)

        Assert.Empty(messages)
        Assert.Equal(String.Empty, oAction.TaskID)
        Dim oODBC = CType(GetType(MITAREXTaskAction).Assembly.GetType("GalraNo.Epm.Components.Tasks.Action.modPass").GetField("gcODBC", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), GalraNo.Epm.Components.Odbc.NGEPMCDB)
        Assert.Null(oODBC.GetDataBaseClient)
    End Sub

    ' Every parameter format that has a stored code maps to it and back; an unknown code gives the
    ' zero value, and a format without a code is refused.
    <Fact>
    Public Sub ParameterFormatsRoundTripThroughTheirCodes()
        Dim oAction As New MITAREXTaskAction()
        Dim iMapped As Integer = 0
        For Each eFormat As ActionParmFormats In [Enum].GetValues(GetType(ActionParmFormats))
            Dim sCode As String
            Try
                sCode = oAction.TranslateActionFormatEnumToDBActionParm(eFormat)
            Catch ex As ArgumentException
                Continue For
            End Try
            Assert.Equal(eFormat, oAction.TranslateActionParmToEnum(sCode))
            iMapped += 1
        Next
        Assert.True(iMapped > 40)
        Assert.Equal(CType(0, ActionParmFormats), oAction.TranslateActionParmToEnum("??"))
        Assert.Throws(Of ArgumentException)(Function() oAction.TranslateActionFormatEnumToDBActionParm(CType(999, ActionParmFormats)))
    End Sub

End Class
