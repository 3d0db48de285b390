Imports GalraNo.Epm.Components.Scheduling.Misc

' The appointment operations of the scheduling helpers (137) start with a database read through the
' EPM database object (part 170), which fails here before any appointment is found (its error log
' write stops at a missing handle), so no appointment is looked up or booked. The tests take the
' rules the booking screens rest on that need no database.
Public Class SchedulingTests

    Private Shared Function NewScheduling() As MITAREXSchedulingMisc
        Return New MITAREXSchedulingMisc(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
    End Function

    ' A kept appointment reads "Kept"; a pending status outranks it, and a cancellation outranks
    ' both.
    <Fact>
    Public Sub CancelledOutranksPendingWhichOutranksKept()
        Dim oSched = NewScheduling()
        Assert.Equal("Kept", oSched.GetApptStatus("y", "20260101", "", "N"))
        Assert.Equal("Pending", oSched.GetApptStatus("Y", "20260101", "p", "N"))
        Assert.Equal("Cancelled", oSched.GetApptStatus("Y", "20260101", "P", "Y"))
    End Sub

    ' The base duration of a set of event durations is the largest of 60, 45, 30, 20, 15, 10 and 5
    ' that divides them all; none fitting gives an empty answer.
    <Fact>
    Public Sub BaseDurationIsTheLargestStepDividingAll()
        Dim oSched = NewScheduling()
        Assert.Equal("60", oSched.CalculateBaseDuration("60,120"))
        Assert.Equal("30", oSched.CalculateBaseDuration("30,90,60"))
        Assert.Equal("15", oSched.CalculateBaseDuration("45,30"))
        Assert.Equal(String.Empty, oSched.CalculateBaseDuration("7"))
    End Sub

End Class
