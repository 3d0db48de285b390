''' <summary>
''' Adds nothing to NGEPMCDB; its empty public constructor only runs NGEPMCDB's parameterless
''' constructor.
''' </summary>
Public Class NGEPMCDBR
    Inherits NGEPMCDB

    Public Sub New()
    End Sub
End Class
