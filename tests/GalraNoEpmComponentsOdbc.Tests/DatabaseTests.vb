Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports System.Collections.Generic
Imports System.Threading.Tasks

' NGEPMCDB is the facade 010 and 028 use; the calls below go through it to OdbcDatabase. With
' GenSQL set the transaction is only built (cTrans.Sql), so no server is needed.
Public Class DatabaseTests

    Private Shared Function NewDatabase() As NGEPMCDB
        Dim oDB As New NGEPMCDB()
        oDB.MMMisc = New MITAREXMisc() With {.User = "7"}
        Return oDB
    End Function

    <Fact>
    Public Sub SelectIsBuiltFromTheTransactionParts()
        Dim oDB As NGEPMCDB = NewDatabase()
        Dim cTrans As New MITAREXTransType()
        Dim asData(,) As String = Nothing
        With cTrans
            .Trans = "Select"
            .VarColumns = "person_id"
            .Columns = "last_name,first_name"
            .Table = "person"
            .Where = "where practice_id = '0001'"
            .OrderBy = "order by last_name"
            .GenSQL = 1
        End With

        Assert.Equal(-1, oDB.DBLoadArray(cTrans, asData, 0, 0))
        Assert.Equal("Select person_id,last_name,first_name from person where practice_id = '0001' order by last_name", cTrans.Sql)
    End Sub

    <Fact>
    Public Sub InsertQuotesEachValueByItsFormatAndAddsTheSignature()
        Dim oDB As NGEPMCDB = NewDatabase()
        Dim cTrans As New MITAREXTransType()
        Dim txtNote As New TextBox() With {.Text = "it's due"}
        With cTrans
            .Trans = "INSERT"
            .Table = "notes"
            .VarColumns = "note_id,amount,sign_ind"
            .Vars(1) = "O'Hara"
            .Vars(2) = "12.50"
            .Vars(3) = "Y"
            .VarFormat(2) = TransTypeFormat.mmFormatDecimalChar9
            .VarFormat(3) = TransTypeFormat.mmFormatText
            .Columns = "note_text"
            .Signature = SignatureFormat.mmSigFull
            .GenSQL = 1
        End With

        Assert.Equal(-1, oDB.DBTransSingle(New Object() {Nothing, txtNote}, cTrans))
        Assert.Equal("INSERT INTO notes(note_id,amount,sign_ind,note_text,created_by,create_timestamp,modified_by,modify_timestamp) values ('O''Hara',12.50,'Y','it''s due',7,getdate(),7,getdate())", cTrans.Sql)
    End Sub

    ' A transaction that fails leaves the database free for the next caller, on any thread.
    <Fact>
    Public Sub TransSingleThatFailsReleasesTheDatabase()
        Dim oDB As NGEPMCDB = NewDatabase()
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() oDB.DBTransSingle(Nothing, New MITAREXTransType()))

        Dim cDelete As New MITAREXTransType() With {.Trans = "DELETE", .Table = "notes", .GenSQL = 1}
        Dim oOther As Task(Of Short) = Task.Run(Function() oDB.DBTransSingle(Nothing, cDelete))
        Assert.True(oOther.Wait(5000))
        Assert.Equal(-1S, oOther.Result)
    End Sub

    <Fact>
    Public Sub StoredProcedureCallsCarryTheirParameters()
        Dim oDB As NGEPMCDB = NewDatabase()
        Dim cTrans As New MITAREXTransType()
        Dim asData(,) As String = Nothing
        cTrans.Procedure.ProcedureName = "ng_get_licenses"
        cTrans.Procedure.ParmList = "@product_id = 'ART', @active = 1"
        cTrans.GenSQL = 1
        Assert.Equal(-1, oDB.LoadSPResultsArray(cTrans, asData, 0, 0, "license_out"))
        Assert.Equal("ng_get_licenses @product_id = 'ART', @active = 1", cTrans.Sql)

        ' A procedure's parameters are found by position or by name in any case, and a copy
        ' keeps its own value.
        Dim cSource As New MITAREXProcedure()
        cSource.CopyParm(New MITAREXProcedureParm With {.ParmName = "product_id", .ParmValue = "'ART'"})
        Dim cCopy As New MITAREXProcedure()
        cCopy.CopyParm(cSource(0))
        cCopy.Parm("PRODUCT_ID").ParmValue = "'EHR'"
        Assert.Equal("'ART'", cSource.Item("product_id").ParmValue)
        Assert.Equal("'EHR'", cCopy(0).ParmValue)
        Assert.Null(cCopy.Parm("missing"))
    End Sub

    ' A combo the multi-select filter reads, by its type name: entries with their text, key fields
    ' and selection.
    Public Class NGEPMCComboEx
        Public ReadOnly ListItems As New List(Of Entry)
    End Class

    Public Class Entry
        Public Text As String
        Public TagVariant As String
        Public Selected As Boolean
    End Class

    ' The SELF entry puts no key in the list, so with only it selected no filter is made, not an IN
    ' clause without its opening parenthesis.
    <Fact>
    Public Sub MultiSelectOfOnlySelfMakesNoFilter()
        Dim oCombo As New NGEPMCComboEx()
        oCombo.ListItems.Add(New Entry() With {.Text = "Mine", .TagVariant = "SELF", .Selected = True})
        oCombo.ListItems.Add(New Entry() With {.Text = "North", .TagVariant = "0002"})
        Assert.Null(NewDatabase().DBBuildMultiSelectSQL("practice_id", oCombo, 1))

        oCombo.ListItems(1).Selected = True
        Assert.Equal("practice_id IN ('0002')", NewDatabase().DBBuildMultiSelectSQL("practice_id", oCombo, 1))
    End Sub

    ' Formats work on the last three digits; 4xxx writes an empty value as NULL.
    <Theory>
    <InlineData("19950110", TransTypeFormat.mmFormatDateChar8, True, "01/10/1995")>
    <InlineData("01/10/1995", TransTypeFormat.mmFormatDateChar8, False, "19950110")>
    <InlineData("5551234567", 2000 + TransTypeFormat.mmFormatTelephone10, True, "55512 3456")>
    <InlineData("", TransTypeFormat.mmFormatLogicalUpper, True, "N")>
    Public Sub DBFormatConvertsBetweenStoredAndShownForms(ByVal sValue As String, ByVal iFormat As Integer, ByVal bToScreen As Boolean, ByVal sExpected As String)
        Assert.Equal(sExpected, NewDatabase().DBFormat(sValue, CType(iFormat, TransTypeFormat), bToScreen))
    End Sub

    <Theory>
    <InlineData("abc", TransTypeFormat.mmFormatAlphaNumChar35, "'abc'")>
    <InlineData("", 4000 + TransTypeFormat.mmFormatAlphaNumChar35, "NULL")>
    <InlineData("123456789", 4000 + TransTypeFormat.mmFormatSSN, "'123456789'")>
    <InlineData("12.5", TransTypeFormat.mmFormatDecimalChar9, "12.5")>
    <InlineData("", TransTypeFormat.mmFormatDecimalChar9, "NULL")>
    Public Sub FormatQuotesWritesSqlLiterals(ByVal sValue As String, ByVal iFormat As Integer, ByVal sExpected As String)
        Assert.Equal(sExpected, NewDatabase().FormatQuotes(sValue, CType(iFormat, TransTypeFormat)))
    End Sub
End Class
