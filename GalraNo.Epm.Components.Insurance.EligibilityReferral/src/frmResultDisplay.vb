Option Strict Off
Option Explicit On

''' <summary>
''' Shows an eligibility or referral response: the XML handed in (oXMLDoc), or else the response
''' image stored under EligRefImageID, read through the database. Go shows the form modally.
''' </summary>
Friend Class frmResultDisplay
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private mcMisc As Epm.Components.Misc.MITAREXMisc
    Private mcODBC As Epm.Components.Odbc.NGEPMCDB
    Private mcPlaybook As Epm.Components.Playbook.MITAREXPlayBook
    Private mcSigEvents As Epm.Components.SignificantEvents.MITAREXSigEvents

    Private WithEvents cmdClose As System.Windows.Forms.Button
    Private txtResult As System.Windows.Forms.TextBox

    Private moXMLDoc As Xml.XmlDocument
    Private msImageID As String
    Private msSubmitNumber As String
    Private msTypeInquiry As String
    Private msLocalDirectory As String
    Private msTempDirectory As String
    Private mbIs5010Trans As Boolean
    Private mbIsCopay As Boolean
    Private mbDemoMode As Boolean

    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oOdbc As Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook, ByVal oSigEvents As Epm.Components.SignificantEvents.MITAREXSigEvents)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        mcSigEvents = oSigEvents

        txtResult = New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True,
            .ScrollBars = System.Windows.Forms.ScrollBars.Both, .WordWrap = False,
            .Location = New System.Drawing.Point(8, 8), .Size = New System.Drawing.Size(721, 433)}
        cmdClose = New System.Windows.Forms.Button With {.Text = "Close",
            .Location = New System.Drawing.Point(655, 448), .Size = New System.Drawing.Size(75, 27)}
        Me.ClientSize = New System.Drawing.Size(739, 481)
        Me.Controls.Add(txtResult)
        Me.Controls.Add(cmdClose)
        Me.Text = "Eligibility and Referral Results"
    End Sub

    Public Property oXMLDoc() As Xml.XmlDocument
        Get
            Return moXMLDoc
        End Get
        Set(ByVal Value As Xml.XmlDocument)
            moXMLDoc = Value
        End Set
    End Property

    Public Property EligRefImageID() As String
        Get
            Return msImageID
        End Get
        Set(ByVal Value As String)
            msImageID = Value
        End Set
    End Property

    Public Property SubmitNumber() As String
        Get
            Return msSubmitNumber
        End Get
        Set(ByVal Value As String)
            msSubmitNumber = Value
        End Set
    End Property

    Public Property TypeInquiry() As String
        Get
            Return msTypeInquiry
        End Get
        Set(ByVal Value As String)
            msTypeInquiry = Value
        End Set
    End Property

    Public Property LocalDirectory() As String
        Get
            Return msLocalDirectory
        End Get
        Set(ByVal Value As String)
            msLocalDirectory = Value
        End Set
    End Property

    Public Property TempDirectory() As String
        Get
            Return msTempDirectory
        End Get
        Set(ByVal Value As String)
            msTempDirectory = Value
        End Set
    End Property

    Public Property Is5010Trans() As Boolean
        Get
            Return mbIs5010Trans
        End Get
        Set(ByVal Value As Boolean)
            mbIs5010Trans = Value
        End Set
    End Property

    Public Property IsCopay() As Boolean
        Get
            Return mbIsCopay
        End Get
        Set(ByVal Value As Boolean)
            mbIsCopay = Value
        End Set
    End Property

    Public Property DemoMode() As Boolean
        Get
            Return mbDemoMode
        End Get
        Set(ByVal Value As Boolean)
            mbDemoMode = Value
        End Set
    End Property

    Public Sub Go()
        ShowDialog()
    End Sub

    ''' <summary>
    ''' The response shown: the XML handed in, else the stored image read into a temporary file
    ''' (removed once read). Nothing when neither is there.
    ''' </summary>
    Friend Function LoadResponse() As Xml.XmlDocument
        Dim sFile As String

        If moXMLDoc Is Nothing AndAlso Not String.IsNullOrEmpty(msImageID) Then
            sFile = String.Empty
            mcODBC.DBReadBinary(msImageID, sFile, False, False, "")
            If Len(sFile) > 0 AndAlso System.IO.File.Exists(sFile) Then
                moXMLDoc = New Xml.XmlDocument
                moXMLDoc.XmlResolver = Nothing
                moXMLDoc.Load(sFile)
                System.IO.File.Delete(sFile)
            End If
        End If
        Return moXMLDoc
    End Function

    Private Sub frmResultDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If Len(msTypeInquiry) > 0 Then Me.Text = Me.Text & " - " & msTypeInquiry
        If Len(msSubmitNumber) > 0 Then Me.Text = Me.Text & " (" & msSubmitNumber & ")"
        If LoadResponse() IsNot Nothing Then
            Using oWriter As New System.IO.StringWriter
                Using oXml As New Xml.XmlTextWriter(oWriter) With {.Formatting = Xml.Formatting.Indented}
                    moXMLDoc.WriteTo(oXml)
                End Using
                txtResult.Text = oWriter.ToString()
            End Using
        End If
        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrHandler:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        mcMisc.MMErrorMsg(Err, TypeName(Me), "frmResultDisplay_Load")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
