Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports System.Collections.Generic
Imports System.Threading.Tasks

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

    ' Two workstations that take a key 35 seconds apart: the keys already differ before their last,
    ' random character.
    <Fact>
    Public Sub KeysOfDistinctServerTimesDiffer()
        Dim oOther As New NGEPMCDB()
        oOther.MMMisc = New MITAREXMisc() With {.IniFileName = msIni, .SuppressMessageBox = True}
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        Assert.Equal(-1S, oOther.DBInitDSN(moServer.Server, "sa", "pw"))
        moServer.Times.Enqueue("2024/01/01 10:00:00.000")
        moServer.Times.Enqueue("2024/01/01 10:00:35.000")

        Dim sFirst As String = moDB.DBGetKey2("K")
        Dim sSecond As String = oOther.DBGetKey2("K")
        Assert.Equal("K6", Left(sSecond, 2))
        Assert.NotEqual(Left(sFirst, 10), Left(sSecond, 10))
    End Sub

    ' An import file's fields stay values: a quote in a name is text, and text in a number column goes
    ' in quoted, so the server refuses it.
    <Fact>
    Public Sub BatchInsertKeepsTheFieldsOfTheFileValues()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        File.WriteAllText(Path.Combine(msDir, "rows.txt"), "O'Hara|n/a|0A" & vbNewLine)

        moDB.DBBatchInsert("notes", Path.Combine(msDir, "rows.txt"), "name,amount,data", "0,1,2", "10", "|", False)
        Assert.Contains("INSERT INTO notes (name,amount,data) VALUES ('O''Hara','n/a',0x0A)" & vbNewLine, moServer.Batches)

        ' Empty number and hex fields go in as NULL.
        File.WriteAllText(Path.Combine(msDir, "rows.txt"), "Smith||" & vbNewLine)
        moDB.DBBatchInsert("notes", Path.Combine(msDir, "rows.txt"), "name,amount,data", "0,1,2", "10", "|", False)
        Assert.Contains("INSERT INTO notes (name,amount,data) VALUES ('Smith',NULL,NULL)" & vbNewLine, moServer.Batches)
    End Sub

    ' The deletes DBExecManyTS runs reach the server: asked to empty the table first, the import sends
    ' the delete before any row, and where the delete fails it reports that and adds no row to the old
    ' ones; an image's row is deleted.
    <Fact>
    Public Sub DeletesReachTheServer()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        File.WriteAllText(Path.Combine(msDir, "rows.txt"), "Smith" & vbNewLine)

        Assert.NotEqual(-1S, moDB.DBBatchInsert("notes", Path.Combine(msDir, "rows.txt"), "name", "0", "10", "|", True))
        Assert.Contains("DELETE FROM notes", moServer.Batches)
        Assert.DoesNotContain(moServer.Batches, Function(sBatch) sBatch.StartsWith("INSERT"))
        moServer.Empty.Add(" from images ")
        moDB.DBDeleteBinary("IMG1")
        Assert.Contains("DELETE FROM images WHERE image_id = 'IMG1'", moServer.Batches)
    End Sub

    ' After a switch to another server, the start's INIT_CT and then INIT_ML each reset their cache, so
    ' the master lists are read from the new server at once, not up to 30 seconds after the last read
    ' of the old one.
    <Fact>
    Public Sub MasterListsAreReadAtOnceFromTheServerSwitchedTo()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        moDB.DBRefreshMasters("INIT_CT")
        moDB.DBRefreshMasters("INIT_ML")
        moDB.DBRefreshMasters("ML")

        Using oServer As New TdsResponder() With {.Name = "OTHER"}
            Dim oOther As New NGEPMCDB()
            oOther.MMMisc = New MITAREXMisc() With {.IniFileName = msIni, .SuppressMessageBox = True}
            Assert.Equal(-1S, oOther.DBInitDSN(oServer.Server, "sa", "pw"))
            oOther.DBRefreshMasters("INIT_CT")
            oOther.DBRefreshMasters("INIT_ML")
            oOther.DBRefreshMasters("ML")
            Assert.Contains(oServer.Batches, Function(sBatch) sBatch.Contains("mstr_lists"))
        End Using
    End Sub

    ' A transaction set whose transaction the server cannot begin, or whose commit it refuses, reports
    ' the failure, so the caller does not take its rows as saved.
    <Fact>
    Public Sub ExecManyReportsATransactionTheServerRefuses()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        moServer.Empty.Add("UPDATE notes")
        Dim acTrans As MITAREXTransTSType() = {Nothing, New MITAREXTransTSType() With {.Sql = "UPDATE notes SET name = 'Smith'"}}
        Assert.Equal(-1S, moDB.DBExecManyTS(acTrans))

        moServer.Refuse = 5
        Assert.Equal(0S, moDB.DBExecManyTS(acTrans))
        moServer.Refuse = 7
        Assert.Equal(0S, moDB.DBExecManyTS(acTrans))
    End Sub

    ' A procedure the server does not know leaves the database free for the next caller, on any thread.
    <Fact>
    Public Sub UnknownProcedureReleasesTheDatabase()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        Assert.Throws(Of InvalidOperationException)(Function() moDB.DBLoadProcedureParms("ng_missing"))

        Dim cDelete As New MITAREXTransType() With {.Trans = "DELETE", .Table = "notes", .GenSQL = 1}
        Dim oOther As Task(Of Short) = Task.Run(Function() moDB.DBTransSingle(Nothing, cDelete))
        Assert.True(oOther.Wait(5000))
        Assert.Equal(-1S, oOther.Result)
    End Sub

    ' The members DBLoadMulti calls on a list box.
    Public Class ListBox
        Public ReadOnly Items As New List(Of String)
        Public Columns As Integer
        Public BulkUpdate As Boolean
        Public ListIndex As Integer

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public Sub AddItem(ByVal sItem As String)
            Items.Add(sItem)
        End Sub
    End Class

    ' BlankCol 1 puts one empty field before the row's columns.
    <Fact>
    Public Sub ListBoxLoadPutsTheBlankColumnFirst()
        Assert.Equal(-1S, moDB.DBInitDSN(moServer.Server, "sa", "pw"))
        Dim oList As New ListBox()
        Dim cTrans As New MITAREXTransType() With {.GenSQL = 2, .Sql = "SELECT @@SERVERNAME", .BlankCol = 1}

        Assert.Equal(-1S, moDB.DBLoadMulti(oList, cTrans, 0, 0))
        Assert.Equal({vbTab & "STANDIN"}, oList.Items)
    End Sub
End Class
