Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' The report listings of the EPM shared component (129 modReportListings) as the program joins them:
' the session objects that 123's modCommon holds, the main window that MITAREXShared.MainForm names
' (its status panel shows "Generating Report..."), then a listing's two start rules before the report
' is built: the report server check (MMUseReportServer) and the start check (MMStartReport). The EPM
' database object (170) is not connected here (it waits for the SQL Server stand-in), so a database read fails, shows
' its error and answers "ERROR".
Public Class ReportListingsTests

    ' The main window's status panel and percent bar as StatusMsg reaches them (late bound).
    Public Class StatusPanel
        Inherits Label
        Public Property FloodType As Integer
    End Class

    Public Class MainWindow
        Inherits Form
        Public pnlStatus As New StatusPanel()
        Public pnlPercent As New ProgressBar()
    End Class

    ' A report window that the playbook holds, as the designer registers itself (matched by its type's
    ' name and its Tag).
    Public Class frmRptDesigner
        Inherits Form
    End Class

    Private Shared Function Session(ByVal bSilent As Boolean) As MainWindow
        modCommon.gcMisc = New MITAREXMisc() With {.SilentMode = bSilent}
        modCommon.gcODBC = New NGEPMCDB()
        modCommon.gcODBC.MMMisc = modCommon.gcMisc
        modCommon.gcPlayBook = New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()
        modCommon.gcEventSettings = New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings()
        modCommon.gcSecurity = New GalraNo.Epm.Components.Security.MITAREXSecurity()
        modCommon.gcTransMisc = New GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc()
        Dim main As New MainWindow()
        MITAREXShared.MainForm = main
        Return main
    End Function

    ' The job followed to the database: on a report-server site the listing asks the database how
    ' many of the practice's reports of its type the server runs; the read fails here, its error is
    ' shown, and the report is left to run on this station.
    <Fact>
    Public Sub ReportServerSiteAsksTheDatabase()
        Dim shown As New List(Of String)
        Dim bServer = UiDriver.Run(Function()
                                       Session(False)
                                       modCommon.gcODBC.ReportServerSite = True
                                       Return modReportListings.MMUseReportServer(10, "Service Item Library Listing")
                                   End Function,
                                   Sub(form)
                                       shown.Add(form.GetType().Name)
                                       form.Close()
                                   End Sub, 60000)
        Assert.False(bServer)
        Assert.Contains("MessageBoxForm", shown)
    End Sub

    ' Without a report server the check answers False at once: no database read, no message.
    <Fact>
    Public Sub NoReportServerRunsTheReportHere()
        Dim shown As New List(Of String)
        Dim bServer = UiDriver.Run(Function()
                                       Session(False)
                                       Return modReportListings.MMUseReportServer(10, "Service Item Library Listing")
                                   End Function,
                                   Sub(form)
                                       shown.Add(form.GetType().Name)
                                       form.Close()
                                   End Sub)
        Assert.False(bServer)
        Assert.Empty(shown)
    End Sub

    ' The start check: a report starts and the main window says so; the same report already open in a
    ' report window is not started again (that window is brought back) and the status stays; in
    ' silent mode every report starts and the main window is left alone.
    <Fact>
    Public Sub StartReportOpensEachReportOnce()
        Dim main = Session(False)
        Assert.True(modReportListings.MMStartReport("Service Item Library Listing"))
        Assert.Equal("Generating Report...", main.pnlStatus.Text)

        main.pnlStatus.Text = ""
        Dim open As Object = New frmRptDesigner() With {.Tag = "Service Item Library Listing", .WindowState = FormWindowState.Minimized}
        modCommon.gcPlayBook.MMRegObject(open)
        Assert.False(modReportListings.MMStartReport("Service Item Library Listing"))
        Assert.Equal(FormWindowState.Normal, CType(open, Form).WindowState)
        Assert.Equal("", main.pnlStatus.Text)
        Assert.True(modReportListings.MMStartReport("Zip Code"))

        main = Session(True)
        Assert.True(modReportListings.MMStartReport("Zip Code"))
        Assert.Equal("", main.pnlStatus.Text)
    End Sub

    ' A memorized system-level report (the ERA listing's) is looked up among the practice's stored
    ' reports of its category; the read fails here, its error is shown, and the report counts as not
    ' stored, the caller's report ID and type left as they were.
    <Fact>
    Public Sub MemorizedSystemReportIsLookedUpInTheDatabase()
        Dim shown As New List(Of String)
        Dim sReportID As String = "none"
        Dim sReportTypeID As String = "none"
        Dim bExists = UiDriver.Run(Function()
                                       Session(False)
                                       Return modReportListings.MMMemorizedSystemLevelReport(modReportListings.ReportMemorizedSystemLevel.mmMemReportERA, sReportID, sReportTypeID)
                                   End Function,
                                   Sub(form)
                                       shown.Add(form.GetType().Name)
                                       form.Close()
                                   End Sub, 60000)
        Assert.False(bExists)
        Assert.Contains("MessageBoxForm", shown)
        Assert.Equal("none", sReportID)
        Assert.Equal("none", sReportTypeID)
    End Sub

    ' The job, run as the report server runs a listing (silent mode, no window): the service item
    ' library listing builds its report definition from the file maintenance reports (043), whose
    ' database reads answer nothing here, and hands it to the report designer (010), whose run stops at
    ' its first preference read from the database (an empty answer where a flag is expected).
    <Fact>
    Public Sub ListingHandsItsDefinitionToTheDesigner()
        Dim ex = Record.Exception(Sub() UiDriver.Run(Function()
                                                         Session(True)
                                                         modReportListings.MMRptSimList()
                                                         Return True
                                                     End Function,
                                                     Sub(form) form.Close(), 120000))
        Assert.NotNull(ex)
        Assert.IsType(Of InvalidCastException)(ex.InnerException)
        Assert.Contains("SydeNia.Go", ex.InnerException.StackTrace)
        Assert.Contains("modReportListings.MMRptSimList", ex.InnerException.StackTrace)
    End Sub

End Class
