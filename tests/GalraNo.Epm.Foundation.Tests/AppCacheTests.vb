Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' 267 MITAREXApp: the cache catalogue that the database layer (170) reads by cache name: each cache's
''' table and where clause (InitApp, InitWhere) and the lists cut from a loaded cache (LoadTranCodeMstr).
''' </summary>
Public Class AppCacheTests

    Private Shared Function NewApp() As MITAREXApp
        Dim oMisc As New MITAREXMisc
        oMisc.PracticeID = "0001"
        oMisc.User = "5"
        oMisc.EnterpriseID = "00001"
        Dim oApp As New MITAREXApp
        oApp.MMMisc = oMisc
        oApp.InitApp()
        Return oApp
    End Function

    <Fact>
    Public Sub InitApp_ScopesEachCacheToTheSessionUnderTheNameItIsLoadedBy()
        Dim oApp As MITAREXApp = NewApp()

        Assert.Equal("practice_misc", oApp.GetTable(CacheNameEnum.ngCacheNamePracMiscPrefs))
        Assert.Equal("practice", oApp.GetTable(CacheNameEnum.ngPracPrefCache))
        Assert.Equal("Where practice_id = '0001'", oApp.GetWhere(CacheNameEnum.ngPracPrefCache))
        Assert.Equal("epm_user_pref", oApp.GetTable(CacheNameEnum.ngUserPrefCache))
        Assert.Equal("Where user_id = '5'", oApp.GetWhere(CacheNameEnum.ngUserPrefCache))
        Assert.Equal("where enterprise_id = '00001'", oApp.GetWhere(CacheNameEnum.ngEnterprisePrefCache))
        Assert.Equal("Where practice_id = '0001' and user_id = '5'", oApp.GetWhere(CacheNameEnum.ngApptSchPrefCache))
        Assert.StartsWith("where practice_id = '0001' and attending_ind = 'Y'", oApp.GetWhere(CacheNameEnum.ngRenderingProviderCache))
        Assert.StartsWith("where l.location_id = lpx.location_id  and lpx.practice_id = '0001'", oApp.GetWhere(CacheNameEnum.ngLocationCache))
    End Sub

    ''' <summary>Fills the transaction-code cache as the database layer does after reading tran_code_mstr.</summary>
    Private Shared Sub LoadCodes(ByVal oApp As MITAREXApp)
        ' (column, row): description, type, source, tran_code_id, ..., delete_ind in column 7.
        Dim asRows(15, 3) As String
        Dim aRow As String()() = {
            New String() {"Copay", "P", "S", "T1", "", "", "N"},
            New String() {"Old copay", "P", "S", "T2", "", "", "Y"},
            New String() {"Write-off", "A", "S", "T3", "", "", "N"}}
        For iRow As Integer = 1 To 3
            For iCol As Integer = 1 To 7
                asRows(iCol, iRow) = aRow(iRow - 1)(iCol - 1)
            Next
        Next
        oApp.UpdateRawArray(CacheNameEnum.ngTransTypeCache, asRows)
        oApp.UpdateLastRows(CacheNameEnum.ngTransTypeCache, 3)
    End Sub

    <Fact>
    Public Sub LoadTranCodeMstr_ListsTheCodesOfTheLoadedCache()
        Dim oApp As MITAREXApp = NewApp()
        LoadCodes(oApp)
        Dim asList(,) As String = Nothing

        oApp.LoadTranCodeMstr(asList, CacheMode.mmCacheModeTranCodeMstr0, "", "")

        Assert.Equal(3, UBound(asList, 2))
        Assert.Equal("Copay", asList(1, 1))
        Assert.Equal("T1", asList(2, 1))
        Assert.Equal("Write-off", asList(1, 3))
        Assert.Equal("T3", asList(2, 3))
    End Sub

    <Fact>
    Public Sub LoadTranCodeMstr_ByTypeAndSourceLeavesOutOtherTypesAndInactiveCodes()
        Dim oApp As MITAREXApp = NewApp()
        LoadCodes(oApp)
        Dim asList(,) As String = Nothing

        oApp.LoadTranCodeMstr(asList, CacheMode.mmCacheModeTranCodeMstr1, "P", "S")

        Assert.Equal(1, UBound(asList, 2))
        Assert.Equal("Copay", asList(1, 1))
        Assert.Equal("T1", asList(2, 1))
    End Sub

End Class
