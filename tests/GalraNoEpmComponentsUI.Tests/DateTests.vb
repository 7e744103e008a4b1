Imports System.Reflection

Public Class DateTests
    ''' <summary>Picks a day on a calendar as a mouse click on it would.</summary>
    Private Shared Sub PickDay(cal As MonthCalendar, day As Date)
        cal.SetDate(day)
        GetType(MonthCalendar).GetMethod("OnDateSelected", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cal, {New DateRangeEventArgs(day, day)})
    End Sub

    ''' <summary>Runs a check under a culture that puts the day before the month.</summary>
    Private Shared Sub WithDayFirstCulture(check As Action)
        Dim before = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            check()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = before
        End Try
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
    Public Sub MonthDropDownReopensOnThePickedDayUnderADayFirstCulture()
        WithDayFirstCulture(
            Sub()
                Using frm As New Form(), owner As New MaskedTextBox()
                    frm.Controls.Add(owner)
                    Using dropDown As New TALBETRAMonthDropDown(owner)
                        PickDay(dropDown.Calendar, #3/9/2022#)
                    End Using
                    Using dropDown As New TALBETRAMonthDropDown(owner)
                        Assert.Equal(#3/9/2022#, dropDown.Calendar.SelectionStart)
                    End Using
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub QuickLinkStepsTwoWeeksUnderADayFirstCulture()
        WithDayFirstCulture(
            Sub()
                Using frm As New Form(), owner As New MaskedTextBox()
                    frm.Controls.Add(owner)
                    Using dropDown As New TALBETRAMonthDropDownQuickLink(owner)
                        dropDown.Calendar.SetDate = #1/5/2020#
                        Dim link = dropDown.Calendar.Controls.Find("link2wks", True).OfType(Of LinkLabel)().Single()
                        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                        Assert.Equal(#1/19/2020#, dropDown.Calendar.SelectionStart)
                    End Using
                End Using
            End Sub)
    End Sub

    <Theory>
    <InlineData(GetType(TALBETRADateComboQuickLink))>
    <InlineData(GetType(MITAREXDateCombo))>
    Public Sub TypedDateKeepsDayAndMonthUnderADayFirstCulture(comboType As Type)
        WithDayFirstCulture(
            Sub()
                Using combo = CType(Activator.CreateInstance(comboType), Control)
                    Dim box = combo.Controls("mtxtDate")
                    box.Text = "05/01/2020"
                    GetType(Control).GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New ComponentModel.CancelEventArgs()})
                    GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
                    Assert.Equal(#1/5/2020#, CDate(CallByName(combo, "ContextDate", CallType.Get)))
                End Using
            End Sub)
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
