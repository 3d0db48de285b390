Imports System.Net
Imports System.Net.Mail

''' <summary>Sends a notification mail through an SMTP server.</summary>
Public Class EmailHelper

    ''' <summary>How the SMTP server is signed in to (the smtp_auth_type_code of the mail preferences).</summary>
    Public Enum AuthenticationType
        Anonymous = 0
        Basic = 1
        NTLM = 2
    End Enum

    ''' <summary>
    ''' Sends one message. Recipients are separated by ";" (or ","); Attachments are file paths.
    ''' </summary>
    Public Sub SendMessage(ByVal sServer As String, ByVal eAuthType As AuthenticationType, ByVal sUserName As String, _
                           ByVal sPassword As String, ByVal sFrom As String, ByVal sTo As String, ByVal sSubject As String, _
                           ByVal sBody As String, Optional ByVal asAttachments As String() = Nothing)
        Using oMessage As New MailMessage()
            oMessage.From = New MailAddress(sFrom)
            For Each sAddress As String In sTo.Split(New Char() {";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                If sAddress.Trim().Length > 0 Then oMessage.To.Add(sAddress.Trim())
            Next
            oMessage.Subject = sSubject
            oMessage.Body = sBody
            If asAttachments IsNot Nothing Then
                For Each sFile As String In asAttachments
                    oMessage.Attachments.Add(New Attachment(sFile))
                Next
            End If

            Dim oClient As New SmtpClient(sServer)
            Select Case eAuthType
                Case AuthenticationType.Basic
                    oClient.Credentials = New NetworkCredential(sUserName, sPassword)
                Case AuthenticationType.NTLM
                    oClient.UseDefaultCredentials = True
            End Select
            oClient.Send(oMessage)
        End Using
    End Sub

End Class
