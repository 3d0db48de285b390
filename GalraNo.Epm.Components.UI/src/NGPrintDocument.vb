' Print document that shadows the base PrintPage event, so callers such as the preview control can
' raise it directly through DoPrintPage without running a print job.
Option Strict On

Imports System.Drawing.Printing


Public Class NGPrintDocument
    Inherits System.Drawing.Printing.PrintDocument


    Private mDoc As New PrintDocument
    Private mController As New NGPrintController

    Public Shadows Event PrintPage (ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs )

    Public Sub DoPrintPage (ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim x As New PrintEventArgs

        RaiseEvent PrintPage(sender, e)
    End Sub

End Class
