Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ComboExTests
    ''' <summary>The combo's private list grid and the drop-down combo that shows its text.</summary>
    Private Shared Function GridOf(cbo As MITAREXComboEx) As Infragistics.Win.UltraWinGrid.UltraGrid
        Return CType(GetType(MITAREXComboEx).GetProperty("mgrid", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(cbo), Infragistics.Win.UltraWinGrid.UltraGrid)
    End Function

    Private Shared Function ComboOf(cbo As MITAREXComboEx) As Infragistics.Win.UltraWinGrid.UltraCombo
        Return CType(GetType(MITAREXComboEx).GetProperty("mcbo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(cbo), Infragistics.Win.UltraWinGrid.UltraCombo)
    End Function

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

    <Fact>
    Public Sub ClickOnTheArrowOpensTheListAndPickingAnItemSetsTheValue()
        Using frm As New Form(), cbo As New MITAREXComboEx()
            frm.Controls.Add(cbo)
            frm.Show()
            cbo.AddItem("Alpha")
            cbo.AddItem("Beta")
            cbo.AddItem("Gamma")
            Assert.Equal(New Size(244, 21), cbo.Size)

            ' The click goes to the innermost visible control under the arrow, as a mouse click does.
            Dim target As Control = cbo
            Dim pt As New Point(cbo.Width - 8, cbo.Height \ 2)
            Dim child = target.GetChildAtPoint(pt, GetChildAtPointSkip.Invisible)
            Do Until child Is Nothing
                pt.Offset(-child.Left, -child.Top)
                target = child
                child = target.GetChildAtPoint(pt, GetChildAtPointSkip.Invisible)
            Loop
            Assert.True(target.Enabled)
            Dim onClick = GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic)
            onClick.Invoke(target, {EventArgs.Empty})
            Assert.True(cbo.IsDroppedDown)

            ' A click on the list's second row picks it.
            Dim list = CType(target.Parent.GetType().GetField("dropDown", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target.Parent), ToolStripDropDown)
            Dim rows = CType(CType(list.Items(0), ToolStripControlHost).Control, DataGridView)
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(rows, {New DataGridViewCellEventArgs(0, 1)})
            Assert.Equal("Beta", cbo.Value)
            Assert.False(cbo.IsDroppedDown)
        End Using
    End Sub

    <Fact>
    Public Sub RemovingAnItemKeepsTheItemsAfterItInOrder()
        Using cbo As New MITAREXComboEx()
            For Each s In {"Alpha", "Beta", "Gamma", "Delta"}
                cbo.AddItem(s)
            Next

            cbo.ListItems.Remove(0)

            Assert.Equal({"Beta", "Gamma", "Delta"}, Enumerable.Range(0, 3).Select(Function(i) cbo.ListItems.Item(i).Text))
        End Using
    End Sub

    <Fact>
    Public Sub MultiSelectCanBeSwitchedOffAgain()
        Using cbo As New MITAREXComboEx()
            cbo.MultiSelect = True
            cbo.MultiSelect = False

            Assert.False(cbo.MultiSelect)
            Assert.False(cbo.CheckList)
        End Using
    End Sub

    <Fact>
    Public Sub EveryTextChangeOfAnMruComboRaisesChange()
        Using cbo As New MITAREXComboEx()
            cbo.ComboStyle = MITAREXComboEx.NGComboBoxStyle.MRUDropDownCombo
            Dim changes As Integer = 0
            AddHandler cbo.Change, Sub(sender, e) changes += 1

            cbo.Text = "first"
            cbo.Text = "second"

            Assert.Equal(2, changes)
        End Using
    End Sub

    <Fact>
    Public Sub CheckingAnItemInTheListChecksItOnce()
        Using cbo As New MITAREXComboEx()
            cbo.MultiSelect = True
            For Each s In {"Alpha", "Beta", "Gamma"}
                cbo.AddItem(s)
            Next
            ' The list's check box cell is active, as after a click on it.
            Dim grid = GridOf(cbo)
            grid.EventManager.AllEventsEnabled = False
            grid.ActiveCell = grid.Rows(1).Cells("CheckBox")
            grid.EventManager.AllEventsEnabled = True

            GetType(MITAREXComboEx).GetMethod("ProcessSelected", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cbo, Nothing)

            Assert.True(CBool(grid.Rows(1).Cells("CheckBox").Value))
            Assert.True(cbo.ListItems.Item(1).Selected)
        End Using
    End Sub

    <Fact>
    Public Sub LeavingAGrandeListDropsTheUncheckedEntryFromTheText()
        Using frm As New Form(), cbo As New MITAREXComboEx()
            frm.Controls.Add(cbo)
            cbo.MultiSelect = True
            cbo.GrandeItemList = True
            For Each s In {"Alpha", "Beta", "Gamma"}
                cbo.AddItem(s)
            Next
            ' The user has just unchecked Alpha, the first of three entries in the text.
            Dim combo = ComboOf(cbo)
            combo.EventManager.AllEventsEnabled = False
            combo.Text = "Alpha;Beta;Gamma"
            combo.ActiveRow = combo.Rows(0)
            combo.EventManager.AllEventsEnabled = True

            GetType(MITAREXComboEx).GetMethod("MITAREXComboEx_Leave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cbo, {combo, EventArgs.Empty})

            Assert.Equal("Beta;Gamma", combo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACheckedEntryIsAddedToAGrandeListText()
        Dim process = GetType(MITAREXComboEx).GetMethod("ProcessActiveSelected", BindingFlags.Instance Or BindingFlags.NonPublic)

        ' Gamma is checked while the text holds an empty segment.
        Using cbo As New MITAREXComboEx()
            cbo.MultiSelect = True
            For Each s In {"Alpha", "Beta", "Gamma"}
                cbo.AddItem(s)
            Next
            Dim grid = GridOf(cbo)
            grid.EventManager.AllEventsEnabled = False
            ComboOf(cbo).Text = "Alpha;;Beta"
            grid.Rows(2).Cells("CheckBox").Value = True
            grid.ActiveRow = grid.Rows(2)
            grid.EventManager.AllEventsEnabled = True

            process.Invoke(cbo, Nothing)

            Assert.Equal("Alpha;Beta;Gamma", ComboOf(cbo).Text)
        End Using

        ' Under the active parent, Child1 is unchecked and Child2 is checked.
        Using cbo As New MITAREXComboEx()
            cbo.MultiSelect = True
            cbo.ListItems.Add(, , "Other")
            cbo.ListItems.Add(, , "Parent")
            cbo.ListItems.Add(, , "Child1", , , 1)
            cbo.ListItems.Add(, , "Child2", , , 1)
            Dim grid = GridOf(cbo)
            grid.EventManager.AllEventsEnabled = False
            ComboOf(cbo).Text = "Child1;Other"
            grid.Rows(1).ChildBands(0).Rows(1).Cells("CheckBox").Value = True
            grid.ActiveRow = grid.Rows(1)
            grid.EventManager.AllEventsEnabled = True

            process.Invoke(cbo, Nothing)

            Assert.Equal("Other;Child2", ComboOf(cbo).Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnAppendedItemsImageGoesOnItsOwnRow()
        Using cbo As New MITAREXComboEx(), pic As New Bitmap(4, 4)
            cbo.Images.Add(, "pic", pic)
            cbo.ListItems.Add(, , "Parent")
            cbo.ListItems.Add(, , "Child", , , 1)
            cbo.ListItems.Add(, , "Appended", "pic")

            Dim grid = GridOf(cbo)
            Assert.Equal({"Parent", "Appended"}, grid.Rows.Select(Function(r) r.Cells("Text").Text))
            Assert.Equal({False, True}, grid.Rows.Select(Function(r) r.Appearance.Image Is pic))
        End Using
    End Sub

    <Fact>
    Public Sub AnInsertedItemsImageGoesOnItsOwnRow()
        Using cbo As New MITAREXComboEx(), pic As New Bitmap(4, 4)
            cbo.Images.Add(, "pic", pic)
            For Each s In {"Alpha", "Beta", "Gamma"}
                cbo.AddItem(s)
            Next
            cbo.ListItems.Add(0, , "Inserted", "pic")

            Dim grid = GridOf(cbo)
            Assert.Equal({"Inserted", "Alpha", "Beta", "Gamma"}, grid.Rows.Select(Function(r) r.Cells("Text").Text))
            Assert.Equal({True, False, False, False}, grid.Rows.Select(Function(r) r.Appearance.Image Is pic))
        End Using
    End Sub

    <Fact>
    Public Sub ImagesAreCountedAndClearedAway()
        Using cbo As New MITAREXComboEx(), pic As New Bitmap(4, 4)
            cbo.Images.Add(, "one", pic)
            cbo.Images.Add(, "two", pic)
            Assert.Equal(2, cbo.Images.Count)

            cbo.Images.Clear()

            Assert.Equal(0, cbo.Images.Count)
            Assert.Null(cbo.Images.Item("one"))
        End Using
    End Sub
End Class
