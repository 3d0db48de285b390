''' <summary>
''' Holds two project-wide Int32 counters that start at zero until assigned.
''' </summary>
Module mod837Claims
    Public glHLCount As Int32
    Public glSTCount As Int32
End Module
