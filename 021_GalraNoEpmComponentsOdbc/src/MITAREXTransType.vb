''' <summary>
''' One database transaction as DBLoadArray, DBLoadSingle, DBLoadMulti and DBTransSingle read it:
''' the statement parts (Trans, VarColumns, Columns, Table, Where, OrderBy, Values, SetStr), the
''' per-column settings (1-based: Vars/VarFormat for the variable columns, FormatCol,
''' CodeListFile/CodeListFileFormat for the screen columns) and the results (Sql, Rows, Timestamp).
''' </summary>
<Serializable()> _
Public Class MITAREXTransType
    Public Trans As String
    Public Columns As String
    Public VarColumns As String
    Public Table As String
    Public Where As String
    Public OrderBy As String
    Public Values As String
    Public SetStr As String
    Public Sql As String
    Public Timestamp As String
    Public ColNames As String
    Public ColWidths As String
    Public GenSQL As Short
    Public DBSys As Short
    Public KeyColumn As Short
    Public BlankCol As Short
    Public Special As Integer
    Public Rows As Integer
    Public Signature As SignatureFormat
    Public PreCount As Boolean
    Public PreCountRows As Integer
    Public Subset As Boolean
    Public SubsetInc As Integer
    Public SubsetPass As Short
    Public SubsetLast As Boolean
    Public Procedure As MITAREXProcedure
    Public Vars() As String
    Public VarFormat() As TransTypeFormat
    Public FormatCol() As TransTypeFormat
    Public CodeListFile() As String
    Public CodeListFileFormat() As TransTypeFormat

    Public Sub New()
        Init()
    End Sub

    ''' <summary>Clears every part so the object can carry the next transaction.</summary>
    Public Sub Init()
        Const iMaxCols As Short = 450
        Trans = String.Empty : Columns = String.Empty : VarColumns = String.Empty
        Table = String.Empty : Where = String.Empty : OrderBy = String.Empty
        Values = String.Empty : SetStr = String.Empty : Sql = String.Empty
        Timestamp = String.Empty : ColNames = String.Empty : ColWidths = String.Empty
        GenSQL = 0 : DBSys = 0 : KeyColumn = 0 : BlankCol = 0 : Special = 0 : Rows = 0
        Signature = SignatureFormat.ngAllowNulls
        PreCount = False : PreCountRows = 0
        Subset = False : SubsetInc = 0 : SubsetPass = 0 : SubsetLast = False
        Procedure = New MITAREXProcedure
        ReDim Vars(iMaxCols)
        ReDim VarFormat(iMaxCols)
        ReDim FormatCol(iMaxCols)
        ReDim CodeListFile(iMaxCols)
        ReDim CodeListFileFormat(iMaxCols)
    End Sub
End Class

''' <summary>
''' One statement of a DBExecManyTS batch (slots 1..n): its SQL or stored procedure, the audit
''' signature to add, and the timestamp check (Table, Where, Timestamp, User) DBGetTimeStamp runs.
''' </summary>
<Serializable()> _
Public Class MITAREXTransTSType
    Public Sql As String
    Public Table As String
    Public Where As String
    Public Timestamp As String
    Public User As String
    Public Rows As Integer
    Public Signature As SignatureFormat
    Public SetIsolationLevel As IsolationLevel = IsolationLevel.ReadCommitted
    Public Procedure As MITAREXProcedure

    Public Sub New()
        Init()
    End Sub

    Public Sub Init()
        Sql = String.Empty : Table = String.Empty : Where = String.Empty
        Timestamp = String.Empty : User = String.Empty : Rows = 0
        Signature = SignatureFormat.ngAllowNulls
        SetIsolationLevel = IsolationLevel.ReadCommitted
        Procedure = New MITAREXProcedure
    End Sub
End Class
