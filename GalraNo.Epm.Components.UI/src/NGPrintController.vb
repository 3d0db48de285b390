' Standard print controller subclass that adds nothing beyond an empty constructor.
Imports System

Public Class NGPrintController
    Inherits System.Drawing.Printing.StandardPrintController

    Public Sub New()

    End Sub

End Class
