Imports System.Drawing.Printing
Public Class NGPrintDocument
    Inherits GalraNo.Epm.Components.UI.NGPrintDocument
    ''' <summary>
    ''' The preview (071's NGPrintPreviewControl) draws a page through the print document of 071, whose
    ''' PrintPage event the handlers added through this type join; a printed page raises it too.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        MyBase.DoPrintPage(Me, e)
    End Sub
    ''' <summary>
    ''' Has the PrintPage handler signature, so it can be attached to another document's PrintPage.
    ''' </summary>
    Public Shadows Sub DoPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        OnPrintPage(e)
    End Sub
End Class
