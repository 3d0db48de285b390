' Keeps practice and user IDs and an enum-indexed cache array, and reports initialisation as
' successful only when the functions cache entry names a table.
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXApp

    Private msPracticeID As String = String.Empty
    Private msUserID As String = String.Empty

    ''' <summary>
    ''' A VB array bound is the upper index, so this array holds Length plus one entries.
    ''' </summary>
    Private matCache([Enum].GetValues(GetType(CacheNameEnum)).Length) As CacheType

#Region "Component level public functions"


    Public Function AppClassInit() As Boolean

        If String.IsNullOrEmpty(matCache(CacheNameEnum.xS_FUNCTIONS).sTable) Then
            Return False
        ElseIf matCache(CacheNameEnum.xS_FUNCTIONS).sTable.Trim.Length = 0 Then
            Return False
        End If

        Return True

    End Function


#End Region

End Class
