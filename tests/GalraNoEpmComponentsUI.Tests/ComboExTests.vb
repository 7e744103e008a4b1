<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ComboExTests
    <Fact>
    Public Sub AddedItemsAreFoundAndSelectedByIndex()
        Using cbo As New MITAREXComboEx()
            cbo.AddItem("Alpha")
            cbo.AddItem("Beta")
            cbo.AddItem("Gamma")

            Assert.Equal(3, cbo.ListCount)
            Assert.True(cbo.IsItemInList("beta"))
            Assert.False(cbo.IsItemInList("Delta"))

            cbo.ListIndex = 1
            Assert.Equal("Beta", cbo.Text)
            Assert.Equal(1, cbo.ListIndex)
        End Using
    End Sub
End Class
