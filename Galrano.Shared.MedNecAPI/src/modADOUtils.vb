Friend Module modADOUtils
    Public Const ERR_NO_CONNECT As String = "001 - No Connection Established to Database"
    Public Const ERR_NO_DSN As String = "002 - No DSN Specified on Database Connect"
    Public Const ERR_NO_USER As String = "003 - No UserID specified on Database Connect"

    Public Const sQ As String = "'"

    Public Function MCSWriteToLog(ByRef sFile As String, ByRef sOutput As String) As Boolean

        On Error Resume Next

        Dim iFile As Short
        Dim iAttempts As Short
        Dim iErr As Short
        Dim bGood As Boolean

        bGood = False
        iFile = FreeFile() 'Get free file handle
        iAttempts = 0

        'Attempt logging output 100 times
        'Allows the logs to queue
        'If logging fails for any reason other than
        'SHARING violation (53, 75, 76), break out
        'of loop
        Do
            Err.Clear()
            FileOpen(iFile, sFile, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)
            iErr = Err.Number
            If iErr = 0 Then
                PrintLine(iFile, sOutput)
                bGood = (Err.Number = 0)
                FileClose(iFile)
                Exit Do
            End If
            iAttempts += 1
        Loop While Not (iErr = 0 Or iAttempts > 100 Or iErr = 53 Or iErr = 75 Or iErr = 76)

EndProc:
        On Error GoTo 0
        Return bGood
    End Function

End Module
