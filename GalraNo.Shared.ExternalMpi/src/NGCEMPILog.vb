' Writes diagnostic messages from the external MPI code into the external_mpi_log table, using the
' database helper and settings object given to the constructor.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc


Friend Class NGCEMPILog

    Private mcODBC As NGEPMCDB
    Private mcMisc As MITAREXMisc

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub
    ''' <summary>
    ''' Each call inserts one row with a new GUID key, the current enterprise and practice, and the
    ''' text Module::Procedure - message. With no Catch, a database error reaches the caller after
    ''' Finally releases the references.
    ''' </summary>
    Public Sub WriteToLog(ByVal sCallingMod As String, ByVal sCallingProc As String, ByVal sMessage As String)

        Const ksPROCNAME = "WriteToLog"
        Dim oLog As MITAREXTransType = Nothing
        Dim iRetVal As Short
        Dim masNullVars() As Object

        Try
            masNullVars = Nothing

            oLog = New MITAREXTransType

            With oLog
                .Init()
                .Trans = "INSERT INTO"
                .Table = "external_mpi_log"
                .VarColumns = "log_id, enterprise_id, practice_id, message "
                .Vars(1) = mcODBC.CreateGUID
                .Vars(2) = mcMisc.EnterpriseID
                .Vars(3) = mcMisc.PracticeID
                .Vars(4) = sCallingMod & "::" & sCallingProc & " - " & sMessage
                .Signature = SignatureFormat.NoSignature
            End With

            iRetVal = mcMisc.Process(mcODBC.DBTransSingle(masNullVars, oLog, Nothing))

        Finally
            oLog = Nothing
            masNullVars = Nothing
        End Try

    End Sub


End Class
