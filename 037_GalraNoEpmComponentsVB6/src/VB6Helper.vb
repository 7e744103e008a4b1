''' <summary>
''' Helpers for code carried over from VB6: VB6-style Format, fixed-length strings and twip
''' conversion.
''' </summary>
Public NotInheritable Class VB6Helper

    ''' <summary>How Format reads its value: General picks by the value itself.</summary>
    Public Enum FormatTypes
        General = 0
        StringFormat
        DateFormat
        DateTimeFormat
        FullDate
        Military
    End Enum

    Private Const TwipsPerInch As Single = 1440

    Private Shared mDpi As SizeF = SizeF.Empty

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Formats a value the VB6 way. Dates take VB6 date patterns (case-insensitive; m after h or
    ''' before s is minutes, else month; hh is 24-hour unless AM/PM or A/P is in the pattern);
    ''' numbers take .NET numeric patterns; StringFormat puts the characters of the text into the
    ''' # and @ places of the pattern.
    ''' </summary>
    Public Shared Function Format(ByVal Expression As Object, ByVal Style As String, Optional ByVal FormatType As FormatTypes = FormatTypes.General) As String
        If Expression Is Nothing OrElse IsDBNull(Expression) Then Return ""
        If FormatType = FormatTypes.StringFormat Then Return FormatString(CStr(Expression), Style)
        Dim bDate As Boolean = TypeOf Expression Is Date
        If Not bDate AndAlso TypeOf Expression Is String Then
            bDate = (FormatType <> FormatTypes.General OrElse Not IsNumeric(Expression)) AndAlso IsDate(Expression)
        End If
        If bDate Then Return CDate(Expression).ToString(ToNetDatePattern(Style))
        If IsNumeric(Expression) Then Return Strings.Format(CDbl(Expression), Style)
        Return CStr(Expression)
    End Function

    Private Shared Function FormatString(ByVal sText As String, ByVal sStyle As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim iPos As Integer = 0
        For Each c As Char In sStyle
            If c = "#"c OrElse c = "@"c Then
                If iPos < sText.Length Then sb.Append(sText(iPos))
                iPos += 1
            Else
                sb.Append(c)
            End If
        Next
        If iPos < sText.Length Then sb.Append(sText.Substring(iPos))
        Return sb.ToString()
    End Function

    Private Shared Function ToNetDatePattern(ByVal sStyle As String) As String
        Dim s As String = sStyle
        Dim bAmPm As Boolean = s.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0 OrElse s.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) >= 0
        Dim sb As New System.Text.StringBuilder
        Dim bAfterHour As Boolean = False
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = Char.ToLowerInvariant(s(i))
            Dim iRun As Integer = 1
            While i + iRun < s.Length AndAlso Char.ToLowerInvariant(s(i + iRun)) = c AndAlso "dmyhns".IndexOf(c) >= 0
                iRun += 1
            End While
            Select Case c
                Case "a"c
                    If String.Compare(s, i, "AM/PM", 0, 5, True) = 0 Then
                        sb.Append("tt") : i += 5 : Continue While
                    ElseIf String.Compare(s, i, "A/P", 0, 3, True) = 0 Then
                        sb.Append("%t") : i += 3 : Continue While
                    End If
                    sb.Append("\" & s(i))
                Case "h"c
                    sb.Append(New String(If(bAmPm, "h"c, "H"c), Math.Min(iRun, 2)))
                    bAfterHour = True
                Case "n"c
                    sb.Append(New String("m"c, Math.Min(iRun, 2)))
                Case "m"c
                    Dim sRest As String = s.Substring(i + iRun).TrimStart(":"c, " "c)
                    If iRun <= 2 AndAlso (bAfterHour OrElse sRest.StartsWith("s", StringComparison.OrdinalIgnoreCase)) Then
                        sb.Append(New String("m"c, iRun))
                    Else
                        sb.Append(New String("M"c, iRun))
                    End If
                    bAfterHour = False
                Case "d"c, "y"c, "s"c
                    sb.Append(New String(c, iRun))
                    If c <> "s"c Then bAfterHour = False
                Case "/"c, ":"c
                    sb.Append("\" & c)
                Case Else
                    If Char.IsLetter(c) OrElse c = "\"c OrElse c = "%"c Then sb.Append("\")
                    sb.Append(s(i))
            End Select
            i += iRun
        End While
        Dim sResult As String = sb.ToString()
        If sResult.Length = 1 Then sResult = "%" & sResult
        Return sResult
    End Function

    ''' <summary>Array copy that keeps the element type.</summary>
    Public Shared Function CopyArray(Of T)(ByVal aSource As T()) As T()
        If aSource Is Nothing Then Return Nothing
        Return CType(aSource.Clone(), T())
    End Function

    Public Shared Function TwipsToPixelsX(ByVal Twips As Double) As Single
        Return CSng(Twips * ScreenDpi().Width / TwipsPerInch)
    End Function

    Public Shared Function TwipsToPixelsY(ByVal Twips As Double) As Single
        Return CSng(Twips * ScreenDpi().Height / TwipsPerInch)
    End Function

    Public Shared Function PixelsToTwipsX(ByVal Pixels As Double) As Single
        Return CSng(Pixels * TwipsPerInch / ScreenDpi().Width)
    End Function

    Public Shared Function PixelsToTwipsY(ByVal Pixels As Double) As Single
        Return CSng(Pixels * TwipsPerInch / ScreenDpi().Height)
    End Function

    Private Shared Function ScreenDpi() As SizeF
        If mDpi.IsEmpty Then
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                mDpi = New SizeF(g.DpiX, g.DpiY)
            End Using
        End If
        Return mDpi
    End Function

    ''' <summary>
    ''' A string of fixed length, as VB6's String * n: Value is padded with spaces or cut to the
    ''' length.
    ''' </summary>
    Public Class FixedLengthString
        Private ReadOnly miLength As Integer
        Private msValue As String

        Public Sub New(ByVal MaxChars As Integer)
            miLength = MaxChars
            msValue = New String(" "c, MaxChars)
        End Sub

        Public Property Value() As String
            Get
                Return msValue
            End Get
            Set(ByVal rhs As String)
                If rhs Is Nothing Then rhs = ""
                msValue = If(rhs.Length >= miLength, rhs.Substring(0, miLength), rhs.PadRight(miLength))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return msValue
        End Function
    End Class
End Class
