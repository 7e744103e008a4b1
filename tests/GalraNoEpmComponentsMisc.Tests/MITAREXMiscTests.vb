Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities

Public Class MITAREXMiscTests

    <Fact>
    Public Sub TimeSlotsAndWeekStartFollowTheVB6Formats()
        Dim oMisc As New MITAREXMisc()
        Dim colSlots = oMisc.CalculateTimeSlots(15)

        Assert.Equal(96, colSlots.Count)
        Assert.Equal(Tuple.Create("12:00 A", "0000"), colSlots(0))
        Assert.Equal(Tuple.Create("1:00 A", "0100"), colSlots(4))
        Assert.Equal(Tuple.Create("1:45 P", "1345"), colSlots(55))
        ' Type 4 reads YYYYWW and returns the Sunday that starts the week.
        Assert.Equal("01/14/2024", oMisc.GetWeekofYear(4, "202403"))
    End Sub

    ' 12000 minutes after 08:00 is hour 208, minute 0.
    <Fact>
    Public Sub EndTimeOfALongIntervalKeepsAThreeDigitHour()
        Assert.Equal("20800", New MITAREXMisc().ComputeEndTime30DayIntervalHack("0800", 12000))
    End Sub

    ' A field range past the last field stops at the last field.
    <Fact>
    Public Sub StringParseRangePastTheLastFieldStopsThere()
        Assert.Equal("a|b|", New MITAREXMisc().StringParse("a|b", "|", 1, 3))
    End Sub

    ' The error log comes from ENVIRONMENT, else from ODBC_API (copied into ENVIRONMENT), else
    ' from LocalDirectory.
    <Theory>
    <InlineData("[ENVIRONMENT]|ErrorLogfile=C:\Logs\env.log|[ODBC_API]|ErrorLogfile=C:\Logs\odbc.log", "C:\Logs\env.log")>
    <InlineData("[ODBC_API]|ErrorLogfile=C:\Logs\odbc.log", "C:\Logs\odbc.log")>
    <InlineData("[ENVIRONMENT]|LocalDirectory=C:\EPM", "C:\EPM\NGEPMODBCError.log")>
    <InlineData("[ENVIRONMENT]|LocalDirectory=C:\EPM\", "C:\EPM\NGEPMODBCError.log")>
    Public Sub ErrorLogfileFollowsTheIniFallbacks(ByVal sIni As String, ByVal sExpected As String)
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ini")
        File.WriteAllText(sFile, sIni.Replace("|", vbCrLf))
        Try
            Dim oMisc As New MITAREXMisc()
            oMisc.IniFileName = sFile
            oMisc.LoadMicroMedINICache()

            Assert.Equal(sExpected, oMisc.ErrorLogfile)
            Dim sWritten As String = IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", "", sFile)
            Assert.Equal(If(sExpected.EndsWith("NGEPMODBCError.log"), "", sExpected), sWritten)
        Finally
            File.Delete(sFile)
        End Try
    End Sub

    ' An error log name without a folder sends the exception log to LocalDirectory.
    <Fact>
    Public Sub ExceptionLogfileWithoutAnErrorLogFolderUsesLocalDirectory()
        Dim oMisc As New MITAREXMisc()
        oMisc.ErrorLogfile = "err.log"
        oMisc.LocalDirectory = "C:\EPM"
        Assert.Equal("C:\EPM\NGExceptions.log", oMisc.ExceptionLogfile)
    End Sub

    ' MessageBox results come back as the MsgBoxResult numbers; a suppressed box returns 0.
    <Theory>
    <InlineData(MsgBoxStyle.YesNo, DialogResult.Yes, 6)>
    <InlineData(MsgBoxStyle.YesNo, DialogResult.No, 7)>
    <InlineData(MsgBoxStyle.OkCancel, DialogResult.Cancel, 2)>
    <InlineData(MsgBoxStyle.AbortRetryIgnore, DialogResult.Ignore, 5)>
    <InlineData(MsgBoxStyle.RetryCancel, DialogResult.Retry, 4)>
    Public Sub ShowMessageBoxMapsTheDialogResult(ByVal eStyle As MsgBoxStyle, ByVal eAnswer As DialogResult, ByVal iExpected As Short)
        Dim oMisc As New MITAREXMisc()
        Dim sTitle As String = "Test " & Guid.NewGuid().ToString("N")
        Using oTimer = AnswerWhenShown(Function(f) f.Text = sTitle, Sub(f) f.DialogResult = eAnswer)
            Assert.Equal(iExpected, oMisc.ShowMessageBox("Question?", eStyle, sTitle))
        End Using

        oMisc.SuppressMessageBox = True
        Assert.Equal(0S, oMisc.ShowMessageBox("Question?", eStyle, sTitle))
    End Sub

    <Theory>
    <InlineData("btnButton2", 2)>
    <InlineData("", 0)>
    Public Sub NGCustomMessageBoxReturnsTheButtonNumber(ByVal sButton As String, ByVal iExpected As Short)
        Dim oMisc As New MITAREXMisc()
        Dim sMessage As String = New String("x"c, 2000)
        Using oTimer = AnswerWhenShown(Function(f) TypeOf f Is NGCustomMessageBox,
                                       Sub(f)
                                           If sButton = "" Then
                                               f.Close()
                                           Else
                                               DirectCast(f.Controls.Find(sButton, True)(0), Button).PerformClick()
                                           End If
                                       End Sub)
            Assert.Equal(iExpected, oMisc.NGCustomMessageBox(sMessage, NGMessageBoxIcon.Question, "Yes", "No", "Later", "Caption"))
        End Using
    End Sub

    ' Answers the first open form that matches once the modal loop is running.
    Private Shared Function AnswerWhenShown(ByVal fMatch As Func(Of Form, Boolean), ByVal aAnswer As Action(Of Form)) As Timer
        Dim oTimer As New Timer() With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If fMatch(f) AndAlso f.Visible Then
                                            oTimer.Stop()
                                            aAnswer(f)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function
End Class
