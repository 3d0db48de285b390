' Members of the practice preferences form that its other files call and none holds: its database
' steps (SQL, by mode: 2 to 41, the three load steps below and the payer-specific audit step),
' which say so. The letter filter the letter combos use is written from its caller.
Imports GalraNo.Shared.Letters

Partial Friend Class frmPracticePrefs

    ' The load's three steps, by the mode numbers its comments give.
    Private Enum SingleQueryEnum
        qSQLSetPrefChargePreview = 16
        qSQLSetPrefMedNecPeriod = 17
        qSQLPenPeopleProviders = 40
    End Enum

    ''' <summary>
    ''' The letters offered in the letter preference combos: those not deleted (delete_ind 'N' or
    ''' empty), as the letter repository's full list keeps them; GetByLetterType returns both.
    ''' </summary>
    Private Function LetterFilter(ByVal oLetter As Letter) As Boolean
        Return oLetter.DeleteIndicator = "N" OrElse String.IsNullOrEmpty(oLetter.DeleteIndicator)
    End Function

    Private Sub SQL(ByVal iMode As Integer)
        Throw New NotSupportedException("The practice preferences' database step " & iMode & " (SQL) is not in the part's files.")
    End Sub

End Class
