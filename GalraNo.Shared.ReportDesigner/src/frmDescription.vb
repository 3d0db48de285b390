''' <summary>
''' The one-line input dialog the report list opens to rename a memorized report (declared by no part):
''' Go shows it modally with LabelCaption above the text box and FormCaption as its title. Status is 3011
''' after OK and 3006 when it closes otherwise, as the system forms report a save and a close.
''' </summary>
Friend Class frmDescription
    Inherits System.Windows.Forms.Form

    Private WithEvents lblCaption As New Label
    Private WithEvents txtInput As New TextBox
    Private WithEvents cmdOK As New Button
    Private WithEvents cmdCancel As New Button
    Private miStatus As Short = 3006

    Public Sub New()
        With lblCaption
            .AutoSize = True
            .Location = New Point(12, 12)
        End With
        With txtInput
            .Location = New Point(12, 32)
            .Size = New Size(300, 20)
        End With
        With cmdOK
            .Text = "OK"
            .Location = New Point(156, 64)
        End With
        With cmdCancel
            .Text = "Cancel"
            .Location = New Point(237, 64)
        End With
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(324, 99)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblCaption, txtInput, cmdOK, cmdCancel})
    End Sub

    Public WriteOnly Property LabelCaption() As String
        Set(ByVal Value As String)
            lblCaption.Text = Value
        End Set
    End Property

    Public WriteOnly Property FormCaption() As String
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property

    Public Property InputValue() As String
        Get
            Return txtInput.Text
        End Get
        Set(ByVal Value As String)
            txtInput.Text = Value
        End Set
    End Property

    Public ReadOnly Property Status() As Short
        Get
            Return miStatus
        End Get
    End Property

    Public Sub Go()
        miStatus = 3006
        Me.ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        miStatus = 3011
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        miStatus = 3006
        Me.Close()
    End Sub

End Class
