' Builds the shared collection of event messages keyed by event ID once, and holds the reference
' count and status description array.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Module modSigEvents

    ''' <summary>
    ''' Raised by one in each MITAREXSigEvents constructor.
    ''' </summary>
    Public glRefCount As Integer
    Public gsStatusDesc(3) As String
    Public gcEventMsgs As Collection
    Public Sub LoadEventMessages()

        Dim lCounter As Integer
        Dim oMsgs As Collection
        Dim oClass As Object

        If gcEventMsgs Is Nothing Then
            gcEventMsgs = New Collection

            gcMisc.MMGetMessages((gcMisc.GetSIMMessageCategoryId()), oMsgs)

            For lCounter = 0 To 211
                ' Str puts a space before a positive number and Trim removes it, so ID 7 looks for
                ' key "7"; an ID with no message still gets its key, holding Nothing.
                If oMsgs.Contains(Trim(Str(lCounter))) Then
                    oClass = oMsgs(Trim(Str(lCounter)))
                Else
                    oClass = Nothing
                End If

                If ((lCounter = 55) Or
                    ((lCounter >= 49) And (lCounter <= 54))) _
                    And Not (oClass Is Nothing) Then
                    ' For IDs 49 to 55 this reads preference 4008 plus the offset from 49, else
                    ' "Client Defined" with the ID less 24: 49 reads 4008 or gives "Client Defined
                    ' 25". Such messages are keyed by their own EventMessages_MMEventID.
                    oClass.QSParam = CStr(IIf(Not gcODBC.GetEnterprisePref(4008 + (lCounter - 49)) Is Nothing, gcODBC.GetEnterprisePref(4008 + (lCounter - 49)), "Client Defined " & Trim(Str(CShort(lCounter - 24))))) & "|NONE|NONE|NONE"
                    gcEventMsgs.Add(oClass,
                                    Trim(Str(oClass.EventMessages_MMEventID)))
                Else
                    gcEventMsgs.Add(oClass,
                                    Trim(Str(lCounter)))
                End If
            Next


        End If


    End Sub

End Module
