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
End Class
