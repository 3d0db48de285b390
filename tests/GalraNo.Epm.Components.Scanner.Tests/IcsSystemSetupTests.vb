Imports GalraNo.Ics.Components.SystemSetup

' The image system's setup (166) as its host (024's application helper, the file maintenance) uses it, with the
' session's misc and database objects, on the local database behind the licence check (EpmSession): document types,
' storage locations, the security groups' dialog and a scanning machine's settings.
Public Class IcsSystemSetupTests

    Private Const UserId As Integer = 94403
    Private Const PracticeId As String = "9443"

    ''' <summary>Runs the call on a UI thread; message boxes are noted and closed, other windows go to onWindow.</summary>
    Private Shared Function Run(Of T)(ByVal [call] As Func(Of T), ByVal messages As List(Of String), Optional ByVal onWindow As Action(Of Form) = Nothing) As T
        Return UiDriver.Run([call], Sub(form)
                                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                         If text IsNot Nothing Then
                                             messages.Add(CStr(text.GetValue(form)))
                                             form.Close()
                                         ElseIf onWindow IsNot Nothing Then
                                             onWindow(form)
                                         End If
                                     End Sub)
    End Function

    ' A new document type is saved, then listed with the rights that the user's group holds on it.
    <Fact>
    Public Sub DocumentTypeIsSavedAndListedWithTheUsersRights()
        Using s As New EpmSession(UserId, PracticeId, "94403")
            s.Open()
            Dim messages As New List(Of String)
            Try
                Dim listed = Run(Function()
                                     Dim oTypes As New ZENRERODocTypes(s.Misc, s.Db)
                                     Dim oType = oTypes.CreateDocType("Insurance card 9443", False, True, Nothing)
                                     oTypes.Add(oType)
                                     oTypes.Save()
                                     s.Exec("INSERT INTO security_dynamic (security_id, group_id, doc_type_id, perm_value) VALUES ('SD443', @p0, @p1, 6)", UserId, oType.GUID)
                                     Dim oRead As New ZENRERODocTypes(s.Misc, s.Db)
                                     oRead.Go()
                                     Return oRead.Cast(Of ZENRERODocType)().Single(Function(d) d.GUID = oType.GUID)
                                 End Function, messages)
                Assert.Empty(messages)
                Assert.Equal("Insurance card 9443", listed.Description)
                Assert.True(listed.WorkFlow)
                Assert.False(listed.Hidden)
                Assert.Equal(6, listed.PermValue)
            Finally
                s.Exec("DELETE FROM security_dynamic WHERE security_id = 'SD443'")
                s.Exec("DELETE FROM doc_type_mstr WHERE description = 'Insurance card 9443'")
            End Try
        End Using
    End Sub

    ' Saving document types when none has changed runs nothing and does not fail.
    <Fact>
    Public Sub SavingUnchangedDocumentTypesDoesNothing()
        Dim oTypes As New ZENRERODocTypes(Nothing, Nothing)
        oTypes.Save()
    End Sub

    ' A new storage location (a share) is saved with its type and path.
    <Fact>
    Public Sub StorageLocationIsSaved()
        Using s As New EpmSession(UserId, PracticeId, "94403")
            s.Open()
            Dim messages As New List(Of String)
            Dim sId As String = Nothing
            Try
                sId = Run(Function()
                              Dim oStorage As New ZENREROStorage(s.Misc, s.Db)
                              Dim oLocation = oStorage.CreateStorageLocation("UNC", "\\imaging\scans9443", False)
                              oStorage.Add(oLocation)
                              oStorage.Save()
                              Return oLocation.GUID
                          End Function, messages)
                Assert.Empty(messages)
                Assert.Equal("UNC/{\\imaging\scans9443}/N", s.Value("SELECT storage_type || '/' || description || '/' || delete_ind FROM storage WHERE storage_id = @p0", sId))
            Finally
                s.Exec("DELETE FROM storage WHERE description = '{\\imaging\scans9443}'")
            End Try
        End Using
    End Sub

    ' A scanning machine logs on and gets its settings: the archive location's share, the file transfer manager and
    ' the sleep interval that are kept for it.
    <Fact>
    Public Sub MachineLogonLoadsTheMachinesSettings()
        Using s As New EpmSession(UserId, PracticeId, "94403")
            s.Exec("DELETE FROM storage WHERE storage_id = 'S443-A'")
            s.Exec("DELETE FROM machine_mstr WHERE machine_name = 'SCANNER9443'")
            s.Exec("INSERT INTO storage (storage_id, storage_type, description, connection_info, delete_ind) VALUES ('S443-A', 'UNC', 'Archive', '\\imaging\archive', 'N')")
            s.Exec("INSERT INTO machine_mstr (machine_id, machine_name, archive_storage_id, sleep_interval, file_transfer_mgr_ind) VALUES ('M443', 'SCANNER9443', 'S443-A', 30, 1)")
            s.Open()
            Dim messages As New List(Of String)
            Try
                Dim oScanning = Run(Function()
                                        Dim o As New ZENRERORemoteScanning(s.Misc, s.Db)
                                        o.MachineName = "SCANNER9443"
                                        Assert.True(o.LoadMachineSettings())
                                        Return o
                                    End Function, messages)
                Assert.Empty(messages)
                Assert.Equal("\\imaging\archive\", oScanning.ArchiveLocation.ConnectionInfo)
                Assert.True(oScanning.FileTransferMgr)
                Assert.Equal(30, oScanning.SleepInterval)
            Finally
                s.Exec("DELETE FROM storage WHERE storage_id = 'S443-A'")
                s.Exec("DELETE FROM machine_mstr WHERE machine_name = 'SCANNER9443'")
            End Try
        End Using
    End Sub

    ' The security groups dialog lists the enterprise, its practice and the practice's group from the database;
    ' adding document types before a group is chosen asks for a group.
    <Fact>
    Public Sub SecurityGroupsAreListedAndAGroupIsAskedFor()
        Using s As New EpmSession(UserId, PracticeId, "94403")
            s.Open()
            Dim messages As New List(Of String)
            Dim items As New List(Of String)
            Dim dialog As Form = Nothing
            Run(Function()
                    Dim oSecurity As New ZENREROSecurity(s.Misc, s.Db)
                    oSecurity.Go()
                    ' A closed modal window is not disposed, and Mono's finalizer would lay it out on its own thread.
                    dialog.Dispose()
                    Return True
                End Function, messages,
                Sub(form)
                    If items.Count > 0 Then Return
                    dialog = form
                    Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
                    Dim lst = form.GetType().GetField("mclstGroups", flags).GetValue(form)
                    For i = 0 To CInt(CallByName(lst, "ListCount", CallType.Get)) - 1
                        items.Add(CStr(CallByName(lst, "TextMatrix", CallType.Get, i, 0, Nothing)))
                    Next
                    CType(form.GetType().GetProperty("cmdDrill", flags).GetValue(form), Button).PerformClick()
                    form.Close()
                End Sub)
            Dim at = items.IndexOf("Enterprise 94403")
            Assert.True(at >= 0)
            Assert.Equal(New String() {"Enterprise 94403", "Practice 9443", "All rights"}, items.Skip(at).Take(3).ToArray())
            Assert.Equal(New String() {"Please select a group"}, messages.ToArray())
        End Using
    End Sub

End Class
