Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' OdbcDatabaseApi, the raw-ODBC implementation, made directly: Database always makes OdbcDatabase. The
' call below returns before any ODBC call.
Public Class OdbcDatabaseApiTests

    ' With no site and practice the counter cannot form its 7-digit key: it gives no number at all
    ' rather than "-1", which a caller would take as the next invoice number.
    <Fact>
    Public Sub CounterGivesNoNumberWithoutSiteAndPractice()
        Dim oDB As New OdbcDatabaseApi(Nothing)
        oDB.MMMisc = New MITAREXMisc() With {.SuppressMessageBox = True}

        Assert.Equal(String.Empty, oDB.DBCounter(CounterType.ngCounterEncounterInvoice, CounterMode.ngCounterModeGetNext))
    End Sub
End Class
