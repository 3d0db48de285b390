' Shows a stored response as HTML in a browser control, in a modal dialog. The caller passes the
' shared helper objects to the constructor, sets LocalDirectory and RTCAImageID, and then calls
' Go. On load, the form applies defaults and tab order, then reads the stored XML by its ID
' through the database object. It writes that XML to RTA<id>e.xml in the local directory,
' transforms it with NGRTA.xsl into RTA<id>e.html, and navigates the browser to the result.
' Closing the form deletes both files and clears the stored paths and document.
#Region " Option Statements "
Option Strict Off
Option Explicit On
#End Region
Public Class frmRTAResponseDisplay
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The helpers are stored before InitializeComponent, and the Load handler depends on mcMisc,
    ''' mcODBC and mcPlaybook already being set.
    ''' </summary>
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oOdbc As Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As Epm.Components.PlayBook.MITAREXPlayBook)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

#Region " Windows Form Designer "

    ''' <summary>
    ''' The ID selects the stored record and also names both working files, so it must be set before
    ''' Go.
    ''' </summary>
    Public WriteOnly Property RTCAImageID() As String
        Set(ByVal Value As String)
            msImage_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' MMLoadRTCAResponse replaces this document on every load, so a value assigned before showing
    ''' the form is overwritten.
    ''' </summary>
    Public Property oXMLDoc() As System.Xml.XmlDocument
        Get
            oXMLDoc = moXMLDoc
        End Get
        Set(ByVal Value As System.Xml.XmlDocument)
            moXMLDoc = Value
        End Set
    End Property

    Public Property LocalDirectory() As String
        Get
            LocalDirectory = msLocalDirectory
        End Get
        Set(ByVal Value As String)
            msLocalDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' MMLoadRTCAResponse declares a local variable with this same name, so the path it receives
    ''' there is not stored in this property.
    ''' </summary>
    Public Property TempDirectory() As String
        Get
            TempDirectory = msTempDirectory
        End Get
        Set(ByVal Value As String)
            msTempDirectory = Value
        End Set
    End Property
    Private msTempDirectory As String

    Private msLocalDirectory As String
    Private moXMLDoc As Xml.XmlDocument
    Private msImage_ID As String

    Private Sub brwResult_DownloadComplete()

        brwResult.Visible = True

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click

        brwResult.ShowPrintDialog()

    End Sub

    Private Sub mfrmResultDisplay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Order matters here: defaults and button images first, then tab order, then loading the
        ' content. Ready status and DoEvents come next, so the form repaints before the cursor is
        ' restored.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        MMFormUseObjects()

        SetTabOrder()

        MMLoadRTCAResponse()

        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Application.DoEvents()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


    End Sub
    '============================================================================================
    'NAME:      MMFormUseObjects
    'PURPOSE:   This procedure sets any other component properties
    '============================================================================================
    Private Sub MMFormUseObjects()

        With mcMisc
            .SetFormDefaults(Me, True)
        End With
        Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")

        Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdPrint, "")

    End Sub
    '============================================================================================
    'NAME:      MMLoadRTCAResponse
    '============================================================================================
    Private Sub MMLoadRTCAResponse()

        Dim lFreefile As Short

        Dim asProcedures(,) As String
        Dim lIndex As Short
        Dim sXSL As String
        Dim sTranType As String
        Dim oTranType As Epm.Components.Odbc.MITAREXTransType
        Dim sTempFile As String
        Dim lLastIndex As Short
        Dim xslDoc As System.Xml.Xsl.XslCompiledTransform
        Dim sLocalFile As String
        Dim TempDirectory As String

        oTranType = New Epm.Components.Odbc.MITAREXTransType
        asProcedures = Nothing

        ' Example: LocalDirectory "C:\w" and ID "42" give "C:\w\RTA42e.html".
        sLocalFile = msLocalDirectory & "\RTA" & msImage_ID & "e.html"
        On Error GoTo ErrHandler

        brwResult.Visible = False

        TempDirectory = String.Empty
        moXMLDoc = New Xml.XmlDocument
        ' With no resolver, Load does not fetch external resources that the XML refers to.
        moXMLDoc.XmlResolver = Nothing

        ' Load and Delete below use TempDirectory as the file path, which is empty here, so
        ' loading depends on this call setting it.
        lLastIndex = mcODBC.DBReadBinary(msImage_ID, TempDirectory, False, False, "")

        moXMLDoc.Load(TempDirectory)
        ' The document is held in memory from this point, so the downloaded temp file can be
        ' removed straight away.
        System.IO.File.Delete(TempDirectory)

        sXSL = msLocalDirectory & "\NGRTA.xsl"

        lFreefile = FreeFile()

        sTempFile = msLocalDirectory & "\RTA" & msImage_ID & "e.xml"

        ' The transform reads from a file path, so the document's XML is written back out to
        ' RTA<id>e.xml.
        FileOpen(lFreefile, sTempFile, OpenMode.Output)

        PrintLine(lFreefile, moXMLDoc.InnerXml)

        FileClose(lFreefile)


        ' The True argument enables stylesheet debugging. The stylesheet must exist in the local
        ' directory, or Load fails and control goes to ErrHandler.
        xslDoc = New Xml.Xsl.XslCompiledTransform(True)
        xslDoc.Load(sXSL)
        xslDoc.Transform(sTempFile, sLocalFile)


        ' Until this line the browser stays hidden, so a failure in any earlier step leaves it
        ' invisible.
        brwResult.Visible = True

        brwResult.Navigate(New Uri(sLocalFile))


        Exit Sub
ErrHandler:
        ' Errors are reported once here, and the sub then ends without showing content.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadRTCAResponse")
    End Sub

    Private Sub SetTabOrder()
        brwResult.TabIndex = 0
        cmdPrint.TabIndex = 1
        cmdClose.TabIndex = 2
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes, and the FormClosed cleanup runs before Go returns.
    ''' </summary>
    Public Sub Go()
        ShowDialog()
    End Sub

    Private Sub mfrmResultDisplay_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Resume Next keeps a failure on one delete, such as a locked file, from skipping the
        ' remaining cleanup.
        On Error Resume Next
        System.IO.File.Delete(msLocalDirectory & "\RTA" & msImage_ID & "e.xml")
        System.IO.File.Delete(msLocalDirectory & "\RTA" & msImage_ID & "e.html")
        msImage_ID = vbNullString
        msTempDirectory = vbNullString
        msLocalDirectory = vbNullString
        moXMLDoc = Nothing
    End Sub

#End Region

End Class
