Imports System.Reflection
Imports GalraNo.Shared.ReportDesigner

' The designer (010) records the header, footer and addendum lines that a report is given, each in its own list,
' so that a saved snapshot of the report shows them again where they were (the snapshot's Header, Footer and
' Addendum; its viewer hands each list back to the matching setter).
Public Class ReportDesignerSnapshotTests

    ' The recorded lines of one list: section (or text) and value of each entry.
    Private Shared Function Lines(ByVal designer As frmRptDesigner, ByVal field As String) As List(Of String)
        Dim list = CType(GetType(frmRptDesigner).GetField(field, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(designer), String(,))
        Dim result As New List(Of String)
        If list Is Nothing Then Return result
        For i As Integer = 0 To list.GetUpperBound(1)
            result.Add(list(1, i) & "|" & list(2, i))
        Next
        Return result
    End Function

    ' A report run as the listings start it: the designer's defaults (the date and page lines among them: header
    ' sections 4 to 6, footer section 3 "Page 1"), then the listing's own footer and an addendum line.
    <Fact>
    Public Sub FooterLinesAreRecordedAsFooterLines()
        Dim recorded = UiDriver.Run(Function()
                                        Dim misc As New GalraNo.Epm.Components.Misc.MITAREXMisc() With {.SilentMode = True}
                                        Using designer As New frmRptDesigner(misc, New GalraNo.Epm.Components.Odbc.NGEPMCDB())
                                            designer.SetDefaults()
                                            designer.SetReportFooter(1, "Confidential", 0)
                                            designer.SetReportAddendum("Claims/Bills Produced:  2", 2)
                                            Return {Lines(designer, "macHeaderSnapshot"), Lines(designer, "macFooterSnapshot"), Lines(designer, "macAddendumSnapshot")}
                                        End Using
                                    End Function,
                                    Sub(form) form.Close())
        Assert.Equal({"4", "5", "6"}, recorded(0).Select(Function(l) l.Split("|"c)(0)).ToArray())
        Assert.Equal({"3|Page 1", "1|Confidential"}, recorded(1).ToArray())
        Assert.Equal({"Claims/Bills Produced:  2|2"}, recorded(2).ToArray())
    End Sub

End Class
