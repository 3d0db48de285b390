' A member of the enterprise preferences form that its load calls and no file holds: the load of
' the card-processing grid (vendor names, enabled flags, user names and passwords, the cells the
' save writes back to enterprise_prefs). No file of the part gives its statement, so the load says
' so rather than leave the grid empty for the save to write over the stored values.
Partial Friend Class frmEnterprisePrefs

    Private Sub MMLoadCCProcessor()
        Throw New NotSupportedException("The enterprise preferences' card-processing load (MMLoadCCProcessor) is not in the part's files.")
    End Sub

End Class
