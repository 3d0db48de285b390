Imports GalraNo.Epm.Components.Tasks.Action

' The task actions reach the database only through the EPM database object (part 170), whose every
' start path calls Windows first: DBInitDSN and DBInitEnvironment read NGConfig.INI from the folder
' kernel32's GetWindowsDirectory names (ReadIniSettings), and ask advapi32's GetUserName for the user.
' Here those calls fail, so no task reaches the database; the tests below take the path up to that call
' and the rules that run without it.
Public Class TaskActionTests

    ' Started with a DSN, the task actions open the database through 170's DBInitDSN, which stops at
    ' the Windows directory call; InitODBC's handler takes that failure, so the start ends quietly.
    <Fact>
    Public Sub StartWithADsnStopsAtTheWindowsCall()
        Dim ex = Record.Exception(Function() New GalraNo.Epm.Components.Odbc.NGEPMCDB().DBInitDSN("Interface58UD2"))
        Assert.True(TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException, If(ex Is Nothing, "no failure", ex.ToString()))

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
