Imports System.Collections.Concurrent
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

' Plays SQL Server's part on 127.0.0.1 for the SqlClient connections 021 and 028 open (TDS 7.4, no TLS,
' any SQL login): the server-name query gets one row with Name, GETDATE() one row with the next of Times,
' a statement (a batch or an sp_executesql call) that holds a text of Values one row with its value, a
' transaction request its answer, or an error where Refuse names it, a statement that holds a text of
' Empty one column and no row, and every other statement the error of a missing table, as a core
' database that holds none of the start's tables answers.
Friend NotInheritable Class TdsResponder
    Implements IDisposable

    Private ReadOnly moListener As New TcpListener(IPAddress.Loopback, 0)

    ''' <summary>The server name @@SERVERNAME answers.</summary>
    Public Name As String = "STANDIN"

    ''' <summary>The server times GETDATE() answers in turn, as "yyyy/MM/dd HH:mm:ss.fff".</summary>
    Public ReadOnly Times As New ConcurrentQueue(Of String)

    ''' <summary>Text that makes a statement that holds it a select of one row with the value.</summary>
    Public ReadOnly Values As New ConcurrentDictionary(Of String, String)

    ''' <summary>Text that makes a statement that holds it a select of one column and no row.</summary>
    Public ReadOnly Empty As New ConcurrentBag(Of String)

    ''' <summary>The transaction request answered with an error, as a server that has lost the session
    ''' answers it: 5 begin, 7 commit, 8 rollback; 0 none.</summary>
    Public Refuse As Integer

    ''' <summary>The text of every statement sent, in order.</summary>
    Public ReadOnly Batches As New ConcurrentQueue(Of String)

    Public Sub New()
        moListener.Start()
        Call New Thread(AddressOf Accept) With {.IsBackground = True}.Start()
    End Sub

    ''' <summary>The data source, "127.0.0.1,port".</summary>
    Public ReadOnly Property Server As String
        Get
            Return "127.0.0.1," & DirectCast(moListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        moListener.Stop()
    End Sub

    Private Sub Accept()
        Try
            Do
                Dim oClient As TcpClient = moListener.AcceptTcpClient()
                Call New Thread(Sub() Serve(oClient)) With {.IsBackground = True}.Start()
            Loop
        Catch
            ' Stopped.
        End Try
    End Sub

    Private Sub Serve(ByVal oClient As TcpClient)
        Using oClient
            Try
                Dim oStream As NetworkStream = oClient.GetStream()
                Dim bType As Byte
                Dim abMessage As Byte() = ReadMessage(oStream, bType)
                While abMessage IsNot Nothing
                    Dim oReply As New MemoryStream()
                    Dim iHeaders As Integer = If(abMessage.Length >= 4, BitConverter.ToInt32(abMessage, 0), 0)
                    ' A remote procedure call other than sp_executesql (0xFFFF, procedure 10) is answered as done.
                    Select Case If(bType = 3 AndAlso BitConverter.ToUInt32(abMessage, iHeaders) <> &HAFFFF, CByte(0), bType)
                        Case &H12 ' pre-login: version 15.0.2000, encryption not supported
                            oReply.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2, 0, 0}, 0, 30)
                        Case &H10 ' login: database, collation and packet size, then the acknowledgement
                            Token(oReply, &HE3, Bytes(New Byte() {1}, BVar("NGProd"), BVar("master")))
                            Token(oReply, &HE3, New Byte() {7, 5, 9, 4, &HD0, 0, &H34, 0})
                            Token(oReply, &HE3, Bytes(New Byte() {4}, BVar("4096"), BVar("4096")))
                            Token(oReply, &HAD, Bytes(New Byte() {1, &H74, 0, 0, 4}, BVar("Microsoft SQL Server"), New Byte() {15, 0, 7, &HD0}))
                            Done(oReply, 0, 0)
                        Case &HE ' transaction manager: begin (5) opens transaction 1, commit and rollback end it
                            Dim iRequest As Integer = BitConverter.ToUInt16(abMessage, iHeaders)
                            If iRequest = Refuse Then
                                Fault(oReply, 3971, "The server failed to resume the transaction.")
                                Done(oReply, 2, 0)
                            Else
                                Token(oReply, &HE3, If(iRequest = 5, New Byte() {8, 8, 1, 0, 0, 0, 0, 0, 0, 0, 0}, New Byte() {CByte(If(iRequest = 7, 9, 10)), 0, 8, 1, 0, 0, 0, 0, 0, 0, 0}))
                                Done(oReply, 0, 0)
                            End If
                        Case 1, 3 ' SQL batch, or sp_executesql with the statement its first parameter
                            Dim sBatch As String = If(bType = 1, Encoding.Unicode.GetString(abMessage, iHeaders, abMessage.Length - iHeaders), RpcStatement(abMessage, iHeaders))
                            Batches.Enqueue(sBatch)
                            Dim sKey As String = Values.Keys.FirstOrDefault(Function(sText) sBatch.Contains(sText))
                            Dim sValue As String = If(sBatch.Contains("@@SERVERNAME"), Name, If(sKey Is Nothing, Nothing, Values(sKey)))
                            If sBatch.Contains("GETDATE()") Then Times.TryDequeue(sValue)
                            If sValue IsNot Nothing Then
                                ' One nvarchar column without a name, one row.
                                Dim abValue As Byte() = Encoding.Unicode.GetBytes(sValue)
                                oReply.Write(Bytes(New Byte() {&H81, 1, 0, 0, 0, 0, 0, 1, 0, &HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34}, BVar(""), New Byte() {&HD1}, BitConverter.GetBytes(CUShort(abValue.Length)), abValue), 0, 21 + abValue.Length)
                                Done(oReply, &H10, 1)
                            ElseIf Empty.Any(Function(sText) sBatch.Contains(sText)) Then
                                oReply.Write(Bytes(New Byte() {&H81, 1, 0, 0, 0, 0, 0, 1, 0, &HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34}, BVar("")), 0, 18)
                                Done(oReply, &H10, 0)
                            Else
                                Fault(oReply, 208, "Invalid object name.")
                                Done(oReply, 2, 0)
                            End If
                        Case 6 ' attention
                            Done(oReply, &H20, 0)
                        Case Else
                            Done(oReply, 0, 0)
                    End Select
                    Dim abReply As Byte() = oReply.ToArray()
                    oStream.Write(Bytes(New Byte() {4, 1, CByte((abReply.Length + 8) >> 8), CByte((abReply.Length + 8) And &HFF), 0, 0, 1, 0}, abReply), 0, abReply.Length + 8)
                    abMessage = ReadMessage(oStream, bType)
                End While
            Catch ex As IOException
                ' The client has gone.
            End Try
        End Using
    End Sub

    ' The packets of one message joined, or Nothing when the client has gone.
    Private Shared Function ReadMessage(ByVal oStream As Stream, ByRef bType As Byte) As Byte()
        Dim oBody As New MemoryStream()
        Do
            Dim abHeader As Byte() = ReadN(oStream, 8)
            If abHeader Is Nothing Then Return Nothing
            bType = abHeader(0)
            Dim abPart As Byte() = ReadN(oStream, (CInt(abHeader(2)) << 8 Or abHeader(3)) - 8)
            If abPart Is Nothing Then Return Nothing
            oBody.Write(abPart, 0, abPart.Length)
            If (abHeader(1) And 1) <> 0 Then Return oBody.ToArray()
        Loop
    End Function

    ' The procedure (0xFFFF and its number) and the option flags, then the first parameter: its name, status
    ' and nvarchar type (maximum length, collation), then its text.
    Private Shared Function RpcStatement(ByVal abMessage As Byte(), ByVal iOffset As Integer) As String
        iOffset += 4 + 2
        iOffset += 1 + 2 * abMessage(iOffset) + 1 + 8
        Return Encoding.Unicode.GetString(abMessage, iOffset + 2, BitConverter.ToUInt16(abMessage, iOffset))
    End Function

    Private Shared Function ReadN(ByVal oStream As Stream, ByVal iCount As Integer) As Byte()
        Dim abData(iCount - 1) As Byte
        Dim iRead As Integer = 0
        While iRead < iCount
            Dim iGot As Integer = oStream.Read(abData, iRead, iCount - iRead)
            If iGot <= 0 Then Return Nothing
            iRead += iGot
        End While
        Return abData
    End Function

    Private Shared Sub Token(ByVal oReply As Stream, ByVal bToken As Byte, ByVal abBody As Byte())
        oReply.Write(Bytes(New Byte() {bToken}, BitConverter.GetBytes(CUShort(abBody.Length)), abBody), 0, abBody.Length + 3)
    End Sub

    Private Shared Sub Fault(ByVal oReply As Stream, ByVal iNumber As Integer, ByVal sText As String)
        Token(oReply, &HAA, Bytes(BitConverter.GetBytes(iNumber), New Byte() {1, 16}, BitConverter.GetBytes(CUShort(sText.Length)), Encoding.Unicode.GetBytes(sText), BVar("STANDIN"), BVar(""), BitConverter.GetBytes(1)))
    End Sub

    Private Shared Sub Done(ByVal oReply As Stream, ByVal iStatus As UShort, ByVal lRows As Long)
        oReply.Write(Bytes(New Byte() {&HFD}, BitConverter.GetBytes(iStatus), New Byte() {0, 0}, BitConverter.GetBytes(lRows)), 0, 13)
    End Sub

    Private Shared Function BVar(ByVal sText As String) As Byte()
        Return Bytes(New Byte() {CByte(sText.Length)}, Encoding.Unicode.GetBytes(sText))
    End Function

    Private Shared Function Bytes(ByVal ParamArray aParts As Byte()()) As Byte()
        Return aParts.SelectMany(Function(abPart) abPart).ToArray()
    End Function
End Class
