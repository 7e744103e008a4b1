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
    Public Sub UnloadingAMiddleMemberLeavesTheOthersAtTheirIndexes()
        Dim arr As New MITAREXControlArray(Of Label)(Nothing, Nothing)
        Dim members = Enumerable.Range(0, 5).Select(Function(i) New Label()).ToArray()
        For i As Integer = 0 To 4
            arr.SetIndex(members(i), i)
        Next

        arr.Unload(2)

        Assert.Equal(4, arr.UBound)
        Dim slots As Collections.Generic.List(Of Label) = arr
        Assert.Null(slots(2))
        Assert.Same(members(3), slots(3))
        Assert.Same(members(4), slots(4))

        arr.Unload(4)

        Assert.Equal(3, arr.UBound)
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
