Public Class ControlArrayTests
    <Fact>
    Public Sub AnUnloadedMemberIsNoLongerFound()
        Dim arr As New MITAREXControlArray(Of Label)(Nothing, Nothing)
        Dim lbl As New Label()
        arr.SetIndex(New Label(), 0)
        arr.SetIndex(lbl, 1)

        arr.Unload(1)

        Assert.Null(arr.Item(1))
        Assert.Equal(-1S, arr.GetIndex(lbl))
    End Sub

    <Fact>
    Public Sub AClickOnAComboBoxMemberIsRaisedOnce()
        Dim arr As New MITAREXControlArray(Of ComboBox)(Nothing, Nothing)
        Using cbo As New ComboBox()
            arr.SetIndex(cbo, 0)
            Dim clicks As Integer = 0
            AddHandler arr.ClickEvent, Sub(sender, e) clicks += 1

            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(cbo, {EventArgs.Empty})

            Assert.Equal(1, clicks)
        End Using
    End Sub
End Class
