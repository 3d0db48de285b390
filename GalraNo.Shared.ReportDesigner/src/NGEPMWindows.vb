''' <summary>
''' An open window's data as SydeNia.ValueAction looks it up (declared by no part): the form itself.
''' </summary>
Public Class NGEPMWindows

    Public Property Window() As Form

End Class
