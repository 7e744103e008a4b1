Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The database start against TdsResponder on 127.0.0.1, with the INI the start reads: it names the error
' log and the data source (the server itself, with its login). The INI sits in the application folder,
' where 021 looks for the Windows folder's INI files off Windows.
Public Class DatabaseStartTests
    Implements IDisposable

    Private ReadOnly moServer As New TdsResponder()
    Private ReadOnly msDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly msIni As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Guid.NewGuid().ToString("N") & ".ini")
    Private ReadOnly moDB As New NGEPMCDB()

    Public Sub New()
        Directory.CreateDirectory(msDir)
        File.WriteAllLines(msIni, {"[ENVIRONMENT]", "ErrorLogfile=" & msDir & "\odbc.log", "[Data Sources]", "Source1=" & moServer.Server, "[" & moServer.Server & "]", "UID=sa", "PWD=pw"})
        moDB.MMMisc = New MITAREXMisc() With {.IniFileName = msIni, .SuppressMessageBox = True}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moServer.Dispose()
        File.Delete(msIni)
        Directory.Delete(msDir, True)
    End Sub

    ' As 010's licence check starts it; the server holds none of the tables the start reads.
    <Fact>
    Public Sub DatabaseErrorsOfTheStartGoToTheErrorLogTheIniNames()
        moDB.DBInitEnvironment(Nothing, True)

        Assert.Contains("Invalid object name.; Select EPM_image_storage_type", File.ReadAllText(msDir & "\odbc.log"))
    End Sub

    <Fact>
    Public Sub DBInitDSNGoesOnPastTheConnectToTheTempFolder()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
    End Sub
End Class
