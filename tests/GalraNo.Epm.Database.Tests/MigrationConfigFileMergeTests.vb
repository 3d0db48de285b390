Imports Xunit

' 226's configuration file page of the migration program: its Merge button with the files listed on the page.
Public Class MigrationConfigFileMergeTests

    ' Merge pressed before any file is listed merges nothing and ends without an error.
    <Fact>
    Public Sub MergeWithNoFileListedEndsWithoutAnError()
        Using page As New GalraNo.Interfaces.MigrationProgram.ConfigFile()
            page.MergeConfigFile()
        End Using
    End Sub

End Class
