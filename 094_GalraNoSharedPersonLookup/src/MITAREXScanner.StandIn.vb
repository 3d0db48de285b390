' Stand-in for part 025's scanner object (GalraNo.Epm.Components.Scanner.MITAREXScanner and
' ScanningModes), which is not built: it needs the imaging toolkit's TWAIN and annotation
' assemblies. Only the members the person screen calls (as 060's stand-in for its card screens).
' There is no scanner device here, so Scan reports nothing scanned and no image is written or
' removed. Drop this file and reference 025 (with an Import of GalraNo.Epm.Components.Scanner)
' once 025 builds.
Friend Enum ScanningModes
    ngModeInsCard = 0
    ngModePatientPicture = 1
End Enum

Friend Class MITAREXScanner
    Public Property ScanningMode As ScanningModes
    Public Property PersonID As String
    Public Property ImageID1 As String
    Public Property ImageFile1 As String
    Public Property PatientName As String
    Public Property IsDuplexEnabled As Boolean
    Public Property NGSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
    End Sub

    ' 1 is a completed scan; with no device nothing is scanned.
    Public Function Scan() As Short
        Return 0
    End Function

    Public Function WriteImageToDB() As Boolean
        Return False
    End Function

    Public Function DeleteImageFromDB() As Boolean
        Return False
    End Function
End Class
