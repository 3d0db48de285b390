Imports GalraNo.Epm.Components.BusinessModel

' The cursors of 113's enterprise batch groupings, a batch group's batches and an account's invoices (all held in a
' zero-based collection),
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

    ' A batch group's batches step from the first to the next and back, and Last is the last; once the first is
    ' removed, the others are numbered from 1 again and step through in order.
    <Fact>
    Public Sub BatchesStepThroughTheirBatches()
        Using s As New EpmSession("9691")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim batches As New MITAREXBatches()
            Dim first As MITAREXBatch = batches.Add()
            Dim second As MITAREXBatch = batches.Add()
            Dim third As MITAREXBatch = batches.Add()
            Assert.Same(first, batches.First)
            Assert.Same(second, batches.Next_)
            Assert.Same(third, batches.Next_)
            Assert.Same(second, batches.Previous)
            Assert.Same(third, batches.Last)
            Dim removed As Boolean
            EpmSession.Messages(Sub() removed = batches.Remove(CShort(0)))
            Assert.True(removed)
            Assert.Equal("0001", second.BatchNumber)
            Assert.Equal("0002", third.BatchNumber)
            Assert.Same(second, batches.First)
            Assert.Same(third, batches.Next_)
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
