''' <summary>
''' A stored procedure call: its name, either a literal ParmList or the parameters (0-based, also
''' found by name) that DBExecStoredProcedure binds, and the call text it built (Sql).
''' </summary>
<Serializable()> _
Public Class MITAREXProcedure
    Public ProcedureName As String = String.Empty
    Public ParmList As String = String.Empty
    Public Sql As String = String.Empty
    Private ReadOnly mcolParms As New List(Of MITAREXProcedureParm)

    Public ReadOnly Property ParmCount() As Short
        Get
            Return CShort(mcolParms.Count)
        End Get
    End Property

    ''' <summary>The parameter at a 0-based position, or by name (any case); Nothing when no name matches.</summary>
    Default Public ReadOnly Property Item(ByVal vIndex As Object) As MITAREXProcedureParm
        Get
            If TypeOf vIndex Is String Then
                Return mcolParms.Find(Function(p) String.Equals(p.ParmName, CStr(vIndex), StringComparison.OrdinalIgnoreCase))
            End If
            Return mcolParms(CInt(vIndex))
        End Get
    End Property

    Public ReadOnly Property Parm(ByVal vIndex As Object) As MITAREXProcedureParm
        Get
            Return Item(vIndex)
        End Get
    End Property

    ''' <summary>Adds a copy of cParm, so later changes to either leave the other as it was.</summary>
    Public Sub CopyParm(ByVal cParm As MITAREXProcedureParm)
        mcolParms.Add(DirectCast(cParm.MemberwiseCopy(), MITAREXProcedureParm))
    End Sub

    Public Sub InitParms()
        mcolParms.Clear()
    End Sub
End Class

<Serializable()> _
Public Class MITAREXProcedureParm
    Public ParmName As String = String.Empty
    Public ParmValue As String = String.Empty
    Public ParmDirection As ParmDirection = ParmDirection.ngParmDirectionInput
    Public ParmDefault As Boolean
    Public ParmFormat As TransTypeFormat
    Public ParmScale As Short
    Public ParmLength As Integer
    Public ParmSQLDataType As Integer
    Public ParmBindColumn As Short

    Friend Function MemberwiseCopy() As Object
        Return MemberwiseClone()
    End Function
End Class
