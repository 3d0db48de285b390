' Builds an exception that, when constructed, also writes one line about the error to a report
' error log. The constructor hands the message and inner exception to the base Exception and then
' to WriteErrorLogNET. That method picks the log path, deletes an oversized log, builds the entry
' text and writes it through an XLogWriter.
Imports System.IO
Imports GalraNo.Core.Logging

Public Class ReportLibraryException
    Inherits Exception

    Public Sub New(ByVal errorMessage As String, ByVal innerException As Exception)
        MyBase.New(errorMessage, innerException)

        WriteErrorLogNET(errorMessage, innerException)

    End Sub


    Private Sub WriteErrorLogNET(ByVal errorMessage As String, ByVal objException As Exception)

        Dim oFileInfo As FileInfo
        Dim sLogName As String = String.Empty
        Dim sData As String = String.Empty
        Dim oQueueMsg As QueueMsg

        If (gsErrorLogDirectory.Length > 0 And System.IO.Directory.Exists(gsErrorLogDirectory)) Then
            ' The file name is appended with no separator, so gsErrorLogDirectory must already end
            ' with a path separator.
            sLogName = gsErrorLogDirectory & "RptErrLog.log"
        Else
            sLogName = My.Application.Info.DirectoryPath & "\RptErrLog.log"
        End If

        'MM-787
        Dim oXLogWriter As New XLogWriter(System.Diagnostics.Process.GetCurrentProcess.GetHashCode.ToString, sLogName, True)

        Try

            If (System.IO.File.Exists(sLogName)) Then

                oFileInfo = New FileInfo(sLogName)

                ' A log over 100000 bytes is deleted before this entry is written.
                If (oFileInfo.Length > 100000) Then
                    File.Delete(sLogName)
                End If
            End If

            ' Source and Message are read from objException when it is given; a Nothing
            ' innerException leaves them empty.
            sData = CStr(Now) & " " & My.Application.Info.AssemblyName & "  " & "Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & " * Source: " & If(objException IsNot Nothing, objException.Source, String.Empty) _
                    & " * Custom Error Message: " & errorMessage & " * Original Error Message: " & If(objException IsNot Nothing, objException.Message, String.Empty)

            oQueueMsg = New QueueMsg(sData)
            oQueueMsg.dateTime = Nothing
            oXLogWriter.WriteMessage(oQueueMsg)

        Catch ex As Exception
            ' Logging failures are shown to the user rather than thrown, so the exception
            ' constructor still completes.
            MessageBox.Show(ex.Message, "EHR Reporting")
        Finally
            ' The writer is disposed whether or not the write succeeded.
            oXLogWriter.Dispose()
        End Try
    End Sub

End Class
