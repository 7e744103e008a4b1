''' <summary>
''' Font helpers carried over from VB6 code: a copy of a font with one style switched on or off.
''' </summary>
Public Module VB6Helper
    Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
        Return FontChangeStyle(CurrentFont, FontStyle.Bold, Bold)
    End Function

    Public Function FontChangeUnderLine(ByVal CurrentFont As Font, ByVal Underline As Boolean) As Font
        Return FontChangeStyle(CurrentFont, FontStyle.Underline, Underline)
    End Function

    Private Function FontChangeStyle(ByVal CurrentFont As Font, ByVal Style As FontStyle, ByVal bOn As Boolean) As Font
        Dim newStyle As FontStyle = If(bOn, CurrentFont.Style Or Style, CurrentFont.Style And Not Style)
        Return New Font(CurrentFont, newStyle)
    End Function
End Module
