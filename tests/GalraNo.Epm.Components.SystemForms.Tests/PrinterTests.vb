Imports GalraNo.Epm.Components.Printer

' Printer preferences for a document (148's MITAREXPrinter): SetupPrinterForDocument applies the
' stored preference that fits the document from the preferences XML that GetPrintingPreferences
' builds from printer_preference_detail and the printer keeps in XmlPrefs. The printers named are
' the local CUPS queues that tests/GalraNo.Epm.Components.UI.Tests/printer-setup.sh makes (a name that
' is not installed gives way to the installed printer); the preferences are handed over as that XML
' (children in GetPrintingPreferences' order) and the choice is read back from the printer's document
' id, specific document id and printer name.
Public Class PrinterTests

    Private Const StandardDocument As String = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"

    Private Shared Function Pref(ByVal iDoc As Integer, ByVal sSpecific As String, ByVal sPrinter As String, ByVal sType As String) As String
        Return "<Document" & iDoc & "><DocTypeId>6</DocTypeId><SpecificDocumentId>" & sSpecific & "</SpecificDocumentId><DocDesc>Reports</DocDesc>" &
               "<PrinterName>" & sPrinter & "</PrinterName><PaperSize>1</PaperSize><Orientation>1</Orientation><PaperSource>7</PaperSource>" &
               "<NumberOfCopies>2</NumberOfCopies><Dirty>False</Dirty><NewPref>False</NewPref><PreferenceType>" & sType & "</PreferenceType></Document" & iDoc & ">"
    End Function

    Private Shared Function NewPrinter(ByVal ParamArray prefs As String()) As MITAREXPrinter
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oPrinter As New MITAREXPrinter(oMisc, New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        oPrinter.XmlPrefs = "<Printers>" & String.Concat(prefs) & "</Printers>"
        Return oPrinter
    End Function

    ' The user's own preference for this specific document wins over the user's standard one and
    ' over the practice's.
    <Fact>
    Public Sub UsersPreferenceForTheDocumentIsApplied()
        Dim oPrinter = NewPrinter(Pref(1, StandardDocument, "FrontDesk", "U"), Pref(2, "AAA", "Labels", "U"), Pref(3, "AAA", "Billing", "P"))
        oPrinter.SetupPrinterForDocument(6, "AAA")
        Assert.Equal("Labels", oPrinter.PrinterName)
        Assert.Equal("AAA", oPrinter.SpecificDocumentId)
        Assert.Equal(6S, oPrinter.DocTypeId)
        Assert.False(oPrinter.PrinterDirty)
    End Sub

    ' With no user preference for the specific document, the user's standard-document preference
    ' comes before the practice's one for that document, and marks the preferences for a reload.
    <Fact>
    Public Sub UsersStandardPreferenceComesBeforeThePractices()
        Dim oPrinter = NewPrinter(Pref(1, StandardDocument, "FrontDesk", "U"), Pref(2, "AAA", "Billing", "P"))
        oPrinter.SetupPrinterForDocument(6, "AAA")
        Assert.Equal("FrontDesk", oPrinter.PrinterName)
        Assert.Equal(StandardDocument, oPrinter.SpecificDocumentId)
        Assert.True(oPrinter.PrinterDirty)
    End Sub

    ' Without any user preference, the practice's preference for the specific document applies.
    <Fact>
    Public Sub PracticePreferenceForTheDocumentAppliesWithoutAUserOne()
        Dim oPrinter = NewPrinter(Pref(1, StandardDocument, "FrontDesk", "P"), Pref(2, "AAA", "Billing", "P"))
        oPrinter.SetupPrinterForDocument(6, "AAA")
        Assert.Equal("Billing", oPrinter.PrinterName)
        Assert.Equal("AAA", oPrinter.SpecificDocumentId)
    End Sub

End Class
