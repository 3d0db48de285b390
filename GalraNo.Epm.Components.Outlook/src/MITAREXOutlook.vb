' Public entry point that keeps the shared misc and database helpers. Go hands them to frmOutlook
' and shows that form modally, disposing it when the dialog closes.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Public Class MITAREXOutlook
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mlNumberOfAppointmentsAdded As Integer
    Private mlNumberOfTasksAdded As Integer

    Public ReadOnly Property NumberOfAppointmentsAdded() As Integer
        Get
            NumberOfAppointmentsAdded = mlNumberOfAppointmentsAdded
        End Get
    End Property

    Public ReadOnly Property NumberOfTasksAdded() As Integer
        Get
            NumberOfTasksAdded = mlNumberOfTasksAdded
        End Get
    End Property

    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    Public Sub Go()
        ' The Using block disposes the form once ShowDialog returns.
        Using cfrmOutlook As New frmOutlook(mcMisc, mcODBC)
            cfrmOutlook.ShowDialog()
        End Using
    End Sub

    Public Sub DownLoad(ByVal sResource As String, ByVal iNumDays As Short, Optional ByVal bDeleteApptsInd As Boolean = True)
    End Sub

End Class
