Imports GalraNo.Epm.Components.VB6

Public Class VB6HelperTests
    Public Shared ReadOnly Cases As New TheoryData(Of Object, String, VB6Helper.FormatTypes, String) From {
        {1234.5, "$###,##0.00; -$###,##0.00", VB6Helper.FormatTypes.General, "$1,234.50"},
        {-3.0, "$###,##0.00; -$###,##0.00", VB6Helper.FormatTypes.General, " -$3.00"},
        {"5", "0#", VB6Helper.FormatTypes.General, "05"},
        {"20240115", "####/##/##", VB6Helper.FormatTypes.StringFormat, "2024/01/15"},
        {"3/5/2021", "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat, "03/05/2021"},
        {#3/5/2021#, "yyyymmdd", VB6Helper.FormatTypes.DateFormat, "20210305"},
        {#1:05:09 PM#, "hh:mm:ss", VB6Helper.FormatTypes.General, "13:05:09"},
        {#1:30:00 PM#, "HH:MM A/P", VB6Helper.FormatTypes.FullDate, "01:30 P"},
        {#1:30:00 PM#, "HHMM", VB6Helper.FormatTypes.FullDate, "1330"},
        {"1:30 PM", "hhmm", VB6Helper.FormatTypes.Military, "1330"}
    }

    <Theory, MemberData(NameOf(Cases))>
    Public Sub FormatReadsVB6Patterns(value As Object, style As String, kind As VB6Helper.FormatTypes, expected As String)
        Assert.Equal(expected, VB6Helper.Format(value, style, kind))
    End Sub

    <Fact>
    Public Sub FixedLengthStringPadsAndCuts()
        Dim s As New VB6Helper.FixedLengthString(3)
        s.Value = "a"
        Assert.Equal("a  ", s.Value)
        s.Value = "abcdef"
        Assert.Equal("abc", s.Value)
    End Sub
End Class
