Imports GalraNo.Epm.Components.BusinessModel

' The cursors of 113's enterprise batch groupings and an account's invoices (both held in a zero-based collection),
' and a patient's name with its middle initial.
Public Class BatchGroupingInvoiceTests

    ' The enterprise batch groupings step from the first grouping to the second and back, and Last is the second;
    ' once the first is removed, the second is the first (nothing before it).
    <Fact>
    Public Sub BatchGroupingsStepThroughTheirGroupings()
        Using s As New EpmSession("9113")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim groupings As New MITAREXEntBatchGroupings()
            groupings.Clear()
            Dim first As MITAREXEntBatchGrouping = groupings.Add("20240304,0001")
            Dim second As MITAREXEntBatchGrouping = groupings.Add("20240304,0002")
            Assert.Same(first, groupings.First)
            Assert.Same(second, groupings.Next_)
            Assert.Same(first, groupings.Previous)
            Assert.Same(second, groupings.Last)
            Dim removed As Boolean, previous As MITAREXEntBatchGrouping = second
            EpmSession.Messages(Sub()
                                    removed = groupings.Remove("20240304,0001")
                                    previous = groupings.Previous
                                End Sub)
            Assert.True(removed)
            Assert.Null(previous)
        End Using
    End Sub

    ' Last gives an account's last invoice.
    <Fact>
    Public Sub LastIsTheLastInvoice()
        Dim invoices As New MITAREXInvoices()
        invoices.Add("A")
        Dim last As MITAREXInvoice = invoices.Add("B")
        Assert.Same(last, invoices.Last)
    End Sub

    ' The first name, the middle initial and the last name are separate words.
    <Fact>
    Public Sub PatientNameWithMiddleInitial()
        Dim patient As New MITAREXPatient()
        patient.FirstName = "John"
        patient.MiddleName = "Quincy"
        patient.LastName = "Adams"
        Assert.Equal("John Q. Adams", patient.Name(MITAREXBusinessEnums.NameFormatConstants.mmFirstMidInitLast))
    End Sub

End Class
