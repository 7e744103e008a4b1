Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc

Public Class MITAREXAppTests

    ' 021 reaches the caches InitApp sets up through its own names for them.
    <Fact>
    Public Sub InitAppSetsUpTheCaches()
        Dim oApp As New MITAREXApp()
        oApp.MMMisc = New MITAREXMisc()
        Assert.False(oApp.AppClassInit())

        oApp.InitApp()

        Assert.True(oApp.AppClassInit())
        Assert.Equal("practice_budget", oApp.GetTable(CacheNameEnum.ngQPMCache))
        Assert.Equal(1000S, oApp.GetBase(CacheNameEnum.ngQPMCache))
    End Sub

    <Fact>
    Public Sub CachedRowsAreAddedFoundAndCleared()
        Dim oApp As New MITAREXApp()
        oApp.MMMisc = New MITAREXMisc()
        oApp.InitApp()

        ' raw(column, row): description, type, source, tran_code_id, ..., delete_ind in column 7.
        Dim asRaw(15, 3) As String
        For iRow As Integer = 1 To 3
            For iCol As Integer = 1 To 15
                asRaw(iCol, iRow) = ""
            Next
        Next
        asRaw(1, 1) = "Office visit" : asRaw(2, 1) = "C" : asRaw(3, 1) = "S" : asRaw(4, 1) = "T1"
        asRaw(1, 2) = "Cash" : asRaw(2, 2) = "P" : asRaw(3, 2) = "S" : asRaw(4, 2) = "T2"
        asRaw(1, 3) = "Old visit" : asRaw(2, 3) = "C" : asRaw(3, 3) = "S" : asRaw(4, 3) = "T3" : asRaw(7, 3) = "Y"
        oApp.UpdateRawArray(CacheNameEnum.ngTranCodeMstr, asRaw)
        oApp.UpdateLastRows(CacheNameEnum.ngTranCodeMstr, 3S)

        Assert.Equal("T2", oApp.GetRawData(CacheNameEnum.eTransDetCodeCache, 4, 2))
        Dim asFound(,) As String = Nothing
        oApp.LoadTranCodeMstr(asFound, CacheMode.MFTCM1, "C", "S")
        Assert.Equal(1, asFound.GetUpperBound(1))
        Assert.Equal("Office visit", asFound(1, 1))
        Assert.Equal("T1", asFound(2, 1))

        oApp.UpdateLastTimestamp(PrefCacheID.mmCacheIDPracMstrPrefs, "20240101")
        oApp.UpdateLastTimer(CacheNameEnum.ngQPMCache, 500)
        oApp.ResetCache(PrefCacheID.mmCacheIDPracMstrPrefs)
        Assert.Equal("INITTS", oApp.GetLastTimestamp(PrefCacheID.mmCacheIDPracMstrPrefs))
        Assert.Equal(0, oApp.GetLastTimer(CacheNameEnum.ngQPMCache))
    End Sub
End Class
