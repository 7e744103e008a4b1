Imports GalraNo.Epm.Components.FloatingStatus

Public Class MITAREXFloatingStsTests

    <Fact>
    Public Sub Go_FloatingStatus_StopFloating_ShowsAdvancesAndCloses()
        Dim sts As New MITAREXFloatingSts
        sts.FloatingCaption = "Loading"
        sts.MaxRecValue = 20
        sts.Go()
        Dim bar As ProgressBar = CType(sts.ProgressObject, ProgressBar)
        Dim frm As Form = bar.FindForm()
        Assert.True(frm.Visible)
        Assert.Equal("Loading", frm.Controls("lblPanel").Text)

        sts.FloatingStatus(40, 5, "Reading")
        Assert.Equal(40, bar.Value)
        Assert.Equal("Reading", frm.Controls("lblPanel").Text)
        Assert.Equal("5 of 20", frm.Controls("lblSub").Text)

        sts.FloatingStatus(bar.Maximum + 30)
        Assert.Equal(bar.Maximum, bar.Value)
        Assert.Equal(String.Empty, frm.Controls("lblSub").Text)

        sts.StopFloating()
        Assert.True(frm.IsDisposed)
        Assert.True(sts.FloatingUserCancelled)
    End Sub

    <Fact>
    Public Sub Go_DetailedVersion_ShowsDetailCaptionsAndValues()
        Dim sts As New MITAREXFloatingSts
        sts.DetailedVersion = True
        sts.FloatingDetailCaption("Patients:", 2)
        sts.Go()
        Dim frm As Form = CType(sts.ProgressObject, ProgressBar).FindForm()
        Try
            Assert.Equal("Patients:", frm.Controls("_lblDetail_2").Text)
            sts.FloatingDetailValue("12", 2)
            Assert.Equal("12", frm.Controls("_lblDetailValue_2").Text)
        Finally
            sts.StopFloating()
        End Try
    End Sub

End Class
