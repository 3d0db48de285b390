Imports GalraNo.Epm.Components.Security

''' <summary>
''' A user's rights as the EPM checks them (198 MITAREXSecurity over the 110 token): the group
''' permission string of the user's practice, cut down by the security item tree, where an operation
''' is allowed only while every item above it is.
''' </summary>
Public Class SecurityRightsTests
    Private Const Manager As Integer = 91003
    Private Const Clerk As Integer = 91004

    ''' <summary>A group's first permission string: no right ('@') but for the positions given.</summary>
    Private Shared Function Rights(ByVal ParamArray grants() As KeyValuePair(Of Integer, Char)) As String
        Dim info As Char() = New String("@"c, 250).ToCharArray()
        For Each grant In grants
            info(grant.Key) = grant.Value
        Next
        Return New String(info)
    End Function

    Public Sub New()
        Using db = Database.Open()
            ' The charts module with two claim operations under it.
            Database.Execute(db, "DELETE FROM security_items WHERE id_1 = 91")
            Database.Execute(db, "INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, item_type, operation_item) VALUES (91, 0, 0, 0, @p0, 'Charts', 'S', 'M')", CInt(PermPosModule.ngChartsSecure))
            Database.Execute(db, "INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, item_type, operation_item) VALUES (91, 1, 0, 0, @p0, 'Claim printing', 'S', 'B')", CInt(PermPosOperation.ngClaimPrintingSecure))
            Database.Execute(db, "INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, item_type, operation_item) VALUES (91, 2, 0, 0, @p0, 'Claim search', 'S', 'B')", CInt(PermPosOperation.ngClaimSearchSecure))

            ' 'A' is view only (64 + 1); '@' is no right.
            Database.AddUser(db, Manager, "rights.manager", "Manager#1", Manager)
            Database.Execute(db, "DELETE FROM gperms WHERE group_id IN (@p0, @p1)", Manager, Clerk)
            Database.Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", Manager,
                             Rights(New KeyValuePair(Of Integer, Char)(PermPosModule.ngChartsSecure, "A"c),
                                    New KeyValuePair(Of Integer, Char)(PermPosOperation.ngClaimPrintingSecure, "A"c)))
            ' The clerk holds claim printing too, but not the charts module above it.
            Database.AddUser(db, Clerk, "rights.clerk", "Clerk#1", Clerk)
            Database.Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", Clerk,
                             Rights(New KeyValuePair(Of Integer, Char)(PermPosOperation.ngClaimPrintingSecure, "A"c)))
        End Using
    End Sub

    <Fact>
    Public Sub LoginByPass_LoadsTheGroupsRightsOfThePractice()
        Using closer As New DialogCloser()
            Dim security As New MITAREXSecurity()
            security.DSN = Database.Dsn
            security.DBUser = Database.DbUser
            security.DBPwd = Database.DbPassword
            Assert.True(security.LoginByPass(Manager, "0001"))

            Assert.Equal("00001", security.EnterpriseID)
            Assert.True(security.CheckModuleViewAccess(PermPosModule.ngChartsSecure))
            Assert.False(security.CheckModuleUpdateAccess(PermPosModule.ngChartsSecure))
            Assert.True(security.CheckOperation(PermPosOperation.ngClaimPrintingSecure))
            Assert.False(security.CheckOperation(PermPosOperation.ngClaimSearchSecure))
            Assert.Empty(closer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CheckOperation_RefusesAnOperationWhoseModuleIsClosed()
        Using closer As New DialogCloser()
            Dim security As New MITAREXSecurity()
            security.DSN = Database.Dsn
            security.DBUser = Database.DbUser
            security.DBPwd = Database.DbPassword
            Assert.True(security.LoginByPass(Clerk, "0001"))

            Assert.False(security.CheckModuleViewAccess(PermPosModule.ngChartsSecure))
            Assert.False(security.CheckOperation(PermPosOperation.ngClaimPrintingSecure))
            Assert.Empty(closer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub LoginByPass_RefusesAUserOutsideThePractice()
        Using closer As New DialogCloser()
            Dim security As New MITAREXSecurity()
            security.DSN = Database.Dsn
            security.DBUser = Database.DbUser
            security.DBPwd = Database.DbPassword
            Assert.False(security.LoginByPass(Manager, "0999"))
            Assert.False(security.CheckOperation(PermPosOperation.ngClaimPrintingSecure))
            Assert.Empty(closer.Messages)
        End Using
    End Sub

    ' A user in two groups of the practice, the first with one permission row and the second with two: each
    ' group's rows make its own set, so the second group's claim printing (its module closed there) is not
    ' read into the first group's set, where the module is open.
    <Fact>
    Public Sub LoginByPass_KeepsEachGroupsRowsToItsOwnGroup()
        Const TwoGroups As Integer = 91005
        Const SecondGroup As Integer = 91006
        Using db = Database.Open()
            Database.AddUser(db, TwoGroups, "rights.twogroups", "TwoGroups#1", TwoGroups)
            Database.Execute(db, "DELETE FROM security_groups WHERE group_id = @p0", SecondGroup)
            Database.Execute(db, "INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, '00001', '0001', 'Group 91006')", SecondGroup)
            Database.Execute(db, "INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", TwoGroups, SecondGroup)
            Database.Execute(db, "DELETE FROM gperms WHERE group_id IN (@p0, @p1)", TwoGroups, SecondGroup)
            Database.Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", TwoGroups,
                             Rights(New KeyValuePair(Of Integer, Char)(PermPosModule.ngChartsSecure, "A"c)))
            Database.Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", SecondGroup,
                             Rights(New KeyValuePair(Of Integer, Char)(PermPosOperation.ngClaimPrintingSecure, "A"c)))
            Database.Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 2, @p1)", SecondGroup, Rights())
        End Using
        Using closer As New DialogCloser()
            Dim security As New MITAREXSecurity()
            security.DSN = Database.Dsn
            security.DBUser = Database.DbUser
            security.DBPwd = Database.DbPassword
            Assert.True(security.LoginByPass(TwoGroups, "0001"))

            Assert.True(security.CheckModuleViewAccess(PermPosModule.ngChartsSecure))
            Assert.False(security.CheckOperation(PermPosOperation.ngClaimPrintingSecure))
            Assert.Empty(closer.Messages)
        End Using
    End Sub
End Class
