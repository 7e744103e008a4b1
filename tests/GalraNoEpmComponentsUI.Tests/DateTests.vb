Imports System.Reflection

Public Class DateTests
    ''' <summary>Picks a day on a calendar as a mouse click on it would.</summary>
    Private Shared Sub PickDay(cal As MonthCalendar, day As Date)
        cal.SetDate(day)
        GetType(MonthCalendar).GetMethod("OnDateSelected", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cal, {New DateRangeEventArgs(day, day)})
    End Sub

    <Fact>
    Public Sub MonthDropDownWritesThePickedDayIntoItsOwner()
        Using frm As New Form(), owner As New MaskedTextBox()
            frm.Controls.Add(owner)
            owner.Text = "02/14/2021"
            Using dropDown As New TALBETRAMonthDropDown(owner)
                Assert.Equal(#2/14/2021#, dropDown.Calendar.SelectionStart)
                PickDay(dropDown.Calendar, #3/9/2022#)
                Assert.Equal("03/09/2022", owner.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DateComboTakesTheDayPickedInItsCalendarPanel()
        Using frm As New Form() With {.Name = "ApptList"}, dc As New MITAREXDateCombo()
            frm.Controls.Add(dc)
            frm.Show()
            dc.CtlText = "01/05/2020"
            Assert.Equal("01/05/2020", dc.CtlText)

            CType(dc.Controls("cmdDate"), Button).PerformClick()
            Dim panel = frm.Controls.OfType(Of TALBETRAMonthDropDownTypeTwo)().Single()
            Assert.Equal(#1/5/2020#, panel.Calendar.SelectionStart)

            PickDay(panel.Calendar, #7/4/2020#)
            Assert.Equal("07/04/2020", dc.CtlText)
            Assert.True(panel.IsDisposed)
        End Using
    End Sub
End Class
