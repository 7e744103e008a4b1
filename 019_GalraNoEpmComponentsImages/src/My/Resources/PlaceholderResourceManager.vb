Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Resources

Namespace My.Resources

    ''' <summary>
    ''' The .resx files behind the image resource modules are not in the tree. Every name without a
    ''' compiled resource gets a new blank 16x16 image of the module's kind (Bitmap or Icon), so the
    ''' caller may dispose what it gets.
    ''' </summary>
    Friend Class PlaceholderResourceManager
        Inherits ResourceManager

        Private Const PlaceholderSize As Integer = 16
        Private Shared ReadOnly BlankIcon As Byte() = MakeBlankIcon()
        Private ReadOnly _kind As Type

        Public Sub New(ByVal baseName As String, ByVal assembly As Assembly, ByVal kind As Type)
            MyBase.New(baseName, assembly)
            _kind = kind
        End Sub

        Public Overrides Function GetObject(ByVal name As String) As Object
            Return GetObject(name, Nothing)
        End Function

        Public Overrides Function GetObject(ByVal name As String, ByVal culture As CultureInfo) As Object
            Try
                Dim obj As Object = MyBase.GetObject(name, culture)
                If obj IsNot Nothing Then Return obj
            Catch ex As MissingManifestResourceException
            End Try
            If _kind Is GetType(Icon) Then Return New Icon(New MemoryStream(BlankIcon))
            Return New Bitmap(PlaceholderSize, PlaceholderSize)
        End Function

        ''' <summary>
        ''' A transparent 16x16 32-bit .ico: ICONDIR, one ICONDIRENTRY, BITMAPINFOHEADER (height
        ''' doubled for the mask), colour pixels, then the AND mask (rows padded to 4 bytes).
        ''' </summary>
        Private Shared Function MakeBlankIcon() As Byte()
            Dim pixels As Integer = PlaceholderSize * PlaceholderSize * 4
            Dim mask As Integer = PlaceholderSize * 4
            Using ms As New MemoryStream, w As New BinaryWriter(ms)
                w.Write(0S) : w.Write(1S) : w.Write(1S)
                w.Write(CByte(PlaceholderSize)) : w.Write(CByte(PlaceholderSize)) : w.Write(CShort(0))
                w.Write(1S) : w.Write(32S) : w.Write(40 + pixels + mask) : w.Write(22)
                w.Write(40) : w.Write(PlaceholderSize) : w.Write(PlaceholderSize * 2) : w.Write(1S) : w.Write(32S)
                w.Write(0) : w.Write(pixels + mask) : w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0)
                w.Write(New Byte(pixels - 1) {})
                For i As Integer = 1 To mask
                    w.Write(CByte(&HFF))
                Next
                w.Flush()
                Return ms.ToArray()
            End Using
        End Function

    End Class

End Namespace
