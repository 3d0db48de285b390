' Lets a user view and change the email_profile stored in user_mstr for the user identified by the
' access token. The caller must set UserAccessToken before the form loads. Load reads the current
' value into txtLoginID1, and OK writes the trimmed text back and sets EmailPwdChanged. Both
' buttons only hide the form, so the caller can still read that flag, and closing the form drops
' the token reference.
Imports System.Windows.Forms
Imports GalraNo.Epm.Utilities
Imports GalraNo.Data


Friend Class frmChangeEmail

    ''' <summary>
    ''' True only after the UPDATE in cmdOK_Click finishes; Load resets it, and Cancel leaves it
    ''' unchanged.
    ''' </summary>
    Private mbEmailPwdChanged As Boolean
    Private moUserAccessToken As ZENREROUserAccessToken = Nothing

    Public Property EmailPwdChanged() As Boolean
        Get
            Return mbEmailPwdChanged
        End Get
        Set(ByVal value As Boolean)
            mbEmailPwdChanged = value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before the form loads, because Load and cmdOK_Click both read its UserID.
    ''' </summary>
    Public Property UserAccessToken() As ZENREROUserAccessToken
        Get
            Return moUserAccessToken
        End Get
        Set(ByVal value As ZENREROUserAccessToken)
            moUserAccessToken = value
        End Set
    End Property

    Private Sub SetTabOrder()
        FormHelper.SetToTopTabIndex(Me, Me.cmdCancel)
        FormHelper.SetToTopTabIndex(Me, Me.cmdOK)
        FormHelper.SetToTopTabIndex(Me, Me.txtLoginID1)
    End Sub

    Private Sub frmChangeEmail_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim smtSQL As String = String.Empty

        Dim smtParams As New List(Of SmartParam)

        Try
            mbEmailPwdChanged = False
            SetTabOrder()


            ' UserID is converted to Int32, so a value that does not convert throws before any
            ' query runs.
            smtParams.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID), ParameterDirection.Input))


            ' A user whose delete_ind is not 'N' returns no row, which leaves the text box as it
            ' was.
            smtSQL = "SELECT email_profile FROM user_mstr WHERE user_id = @user_id AND delete_ind = 'N' "


            Using oClient = UserSecurityDBClient.GetDatabaseClient()
                Using reader As SmartDataReader = New SmartDataReader(smtSQL, oClient, smtParams.ToArray)
                    ' Only the first row is read.
                    If reader.Read Then
                        Me.txtLoginID1.Text = reader("email_profile").GetValue().ToString.Trim
                    End If
                End Using
            End Using
        Finally
        End Try
    End Sub


    Private Sub frmChangeEmail_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        moUserAccessToken = Nothing
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim smtSQL As String = String.Empty

        Dim smtParams As New List(Of SmartParam)

        Try
            smtParams.Add(New SmartParam("@email_profile", Me.txtLoginID1.Text.Trim, ParameterDirection.Input))
            smtParams.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID), ParameterDirection.Input))


            ' Unlike the load query, this update does not filter on delete_ind.
            smtSQL = "UPDATE user_mstr SET email_profile = @email_profile WHERE user_id = @user_id "

            Using oClient = UserSecurityDBClient.GetDatabaseClient()
                oClient.ExecuteNonQuery(smtSQL, smtParams.ToArray)
            End Using

            ' Set only after ExecuteNonQuery returns, so a database error leaves the flag False.
            mbEmailPwdChanged = True

            ' Hidden rather than closed, so the caller can still read EmailPwdChanged afterwards.
            Me.Visible = False
        Finally

        End Try


    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Visible = False
    End Sub
End Class
