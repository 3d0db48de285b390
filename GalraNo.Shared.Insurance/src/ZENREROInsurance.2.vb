Partial Public Class ZENREROInsurance

    ' Class ID for Insurance object
    Public Const ClassId As String = "CAB74452-B6A8-455D-9DF3-E12828A89E89"

    ' Interface ID for Insurance object
    Public Const InterfaceId As String = "E020683D-F6F5-414E-8433-4E3D9EBB3EF5"

    ' Events ID for Insurance object
    Public Const EventsId As String = "722B2B3F-6B73-47CC-BB28-655D5DE5CBB9"

End Class
