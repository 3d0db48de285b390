Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend Class MyApplication
        
        Public Sub New()
        End Sub
    End Class
End Namespace
