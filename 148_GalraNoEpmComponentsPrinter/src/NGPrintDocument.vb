Imports System.Drawing.Printing
Public Class NGPrintDocument
    Inherits PrintDocument
    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
    End Sub
    ''' <summary>
    ''' Has the PrintPage handler signature, so it can be attached to another document's PrintPage.
    ''' </summary>
    Public Sub DoPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        OnPrintPage(e)
    End Sub
End Class
