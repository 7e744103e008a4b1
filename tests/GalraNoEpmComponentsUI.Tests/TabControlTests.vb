Public Class TabControlTests
    <Fact>
    Public Sub MultiRowWithNoTabsPerPageKeepsTheTabWidth()
        Using tc As New MITAREXTabControl()
            Dim iMinTabWidth As Integer = tc.MinTabWidth
            tc.TabsPerPage = 0

            tc.MultiRow = True

            Assert.Equal(iMinTabWidth, tc.MinTabWidth)
        End Using
    End Sub
End Class
