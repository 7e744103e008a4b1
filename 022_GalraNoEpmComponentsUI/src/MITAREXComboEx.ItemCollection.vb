' The nested collection keeps each combo item in step across four stores: the list it inherits,
' the mhtItems dictionary keyed by position, the top-level and indented data tables (mData and
' mDataChild) behind the grid, and the flat mcboData table. Add builds an item, renumbers the
' entries after an insert point, and writes matching rows into the tables. It also sets up the
' parent-child band layout the first time an indented item arrives. Remove takes an item out of
' every store and renumbers them all from zero. The lookups resolve an item by position, by its
' Key text, or, when the combo is sorted, through the Key cell of the displayed grid row.
#Region "Imports"

Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports GalraNo.Epm.Components.VB6
Imports System.Linq

#End Region

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl

#Region "Declarations/Properties"
    ''' <summary>
    ''' Handler signatures for the control's events; the KeyPress handler takes KeyEventArgs, as
    ''' KeyDown does, not KeyPressEventArgs.
    ''' </summary>
    Public Delegate Sub KeyDownEventEventHandler(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub KeyPressEventEventHandler(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub ClickEventEventHandler(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub LeaveEventHandler(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub DropDownEventHandler(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub CloseUpEventHandler(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub SelectedIndexClickEventHandler(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub ChangeEventHandler(ByVal eventSender As Object, ByVal eventArgs As EventArgs)


    ''' <summary>
    ''' These two handlers receive a grid row number in place of a sender object.
    ''' </summary>
    Public Delegate Sub NGAfterCellActivateEventHandler(ByVal iRow As Integer, ByVal eventArgs As EventArgs)
    Public Delegate Sub NGAfterRowActivateEventHandler(ByVal iRow As Integer, ByVal eventArgs As EventArgs)

    ''' <summary>
    ''' The values are explicit integers from 0 to 3, so a style can be set or compared by its
    ''' number.
    ''' </summary>
    Public Enum NGComboBoxStyle As Integer
        DropDownCombo = 0
        SimpleCombo = 1
        DropDownList = 2
        MRUDropDownCombo = 3
    End Enum

    Partial Public Class NGComboExItemCollection
        Inherits List(Of NGComboExItem)

        ''' <summary>
        ''' Index -1 appends; any other Index inserts at that position and shifts later entries up
        ''' by one. An Indentation above zero makes the item a child of the most recently added
        ''' top-level row. imgIn is a key into mcbo.Images, and a missing key simply leaves the row
        ''' without an image.
        ''' </summary>
        Public Function Add(Optional ByVal Index As Integer = -1,
                            Optional ByVal Key As String = Nothing,
                            Optional ByVal Text As String = Nothing,
                            Optional ByVal imgIn As String = Nothing,
            Optional ByVal SelImage As Image = Nothing,
            Optional ByVal Indentation As Integer = 0, Optional ByVal Selected As Boolean = False,
            Optional ByVal Enabled As Boolean = True, Optional ByVal TagVariant As Object = Nothing, Optional ByVal ItemData As Object = Nothing) As NGComboExItem

            'Performance enhancement
            mcbo.mbLoading = True

            Dim dr As DataRow
            Dim img As Image = Nothing
            Dim iColIdxCheckBox As Integer = 0
            Dim iColIdxTextBox As Integer = 0
            Dim drCbo As DataRow

            Dim relation As DataRelation

            ' The image is used only when a key is given and mcbo.Images holds an entry for it.
            If (Not imgIn Is Nothing) Then
                If (Not mcbo.Images.Item(imgIn) Is Nothing) Then
                    img = mcbo.Images.Item(imgIn)
                End If
            End If


            Dim oItem As New NGComboExItem(mcbo, Index, Key, Text, img, SelImage, Indentation, Selected, Enabled, TagVariant, ItemData)
            ' The count starts at -1 and is raised before it is used. When appending, the new item's
            ' dictionary key and row key equal the raised count, so a third append stores its item under key 2.
            miTotalCount += 1
            'Will add row to combo grid data, to grid data, and sort id.

            If (Indentation <= 0) Then
                ' Top-level rows go to mData, with column positions taken from the DATA_COL
                ' constants.
                mcbo.mgrid.DisplayLayout.ViewStyle = ViewStyle.MultiBand

                dr = mcbo.mData.NewRow()
                iColIdxCheckBox = mcbo.DATA_COL_CHECKBOX
                iColIdxTextBox = mcbo.DATA_COL_TEXTBOX
                drCbo = mcbo.mcboData.NewRow()
            Else
                ' The first indented item sets these flags, and nothing here sets them back.
                mcbo.mbIndented = True
                mcbo.mbImage = True 'need for offsetting
                dr = mcbo.mDataChild.NewRow()
                iColIdxCheckBox = mcbo.DATACHILD_COL_CHECKBOX
                iColIdxTextBox = mcbo.DATACHILD_COL_TEXTBOX
                drCbo = mcbo.mcboData.NewRow()


                ' The relation from mData.Key to mDataChild.ParentKey is created once, when the
                ' DataSet has none. Band 1 only exists after that, so its layout is configured
                ' inside this block.
                If (mcbo.mDS.Relations.Count <= 0) Then
                    relation = New DataRelation("indentation", mcbo.mData.Columns.Item("Key"), mcbo.mDataChild.Columns.Item("ParentKey"))
                    mcbo.mDS.Relations.Add(relation)

                    ' With CheckList, both bands show a 10-wide checkbox column and children are
                    ' indented 11. Without it, the checkbox columns in both bands are hidden.
                    If (mcbo.CheckList) Then
                        mcbo.mgrid.DisplayLayout.Bands(0).Indentation = 0
                        mcbo.mgrid.DisplayLayout.Bands(0).Columns.Item("CheckBox").Width = 10
                        mcbo.mgrid.DisplayLayout.Bands(1).Columns.Item("CheckBox").Width = 10
                        mcbo.mgrid.DisplayLayout.Bands(1).Indentation = 11
                    Else
                        mcbo.mgrid.DisplayLayout.Bands(0).Indentation = 0
                        mcbo.mgrid.DisplayLayout.Bands(0).Columns.Item("CheckBox").Hidden = True
                        mcbo.mgrid.DisplayLayout.Bands(1).Columns.Item("CheckBox").Hidden = True

                    End If

                    mcbo.mgrid.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical

                    mcbo.mgrid.DisplayLayout.Bands(1).Columns.Item("ParentKey").Hidden = True
                    mcbo.mgrid.DisplayLayout.Bands(1).Columns.Item("Key").Hidden = True

                    mcbo.mgrid.DisplayLayout.RowConnectorStyle = RowConnectorStyle.None


                    mcbo.mgrid.DisplayLayout.Bands(1).ColHeadersVisible = False
                    mcbo.mgrid.DisplayLayout.Bands(1).HeaderVisible = False

                End If

                ' Every row is expanded and its expansion indicator hidden, so children always
                ' show under their parent and cannot be collapsed.
                mcbo.mgrid.Rows.ExpandAll(True)
                Dim rowsMain As RowEnumerator
                rowsMain = mcbo.mgrid.Rows.GetEnumerator
                While rowsMain.MoveNext
                    rowsMain.Current.ExpansionIndicator = ShowExpansionIndicator.Never
                End While

                ' ExpandAll is an important to set.  Otherwise, somewhere around row 1710 in the bowinit.vb file, a 
                ' AddItem of index 1 in cboCurrentPage.AddItem row_struct.Response & ""), placeADS (1711)
                ' 1710   If set_struct.Page > 1 Then
                ' 1711    cboCurrentPage.AddItem row_struct.Response & ""), 1
                ' 1712      cboCurrentPage.ItemData(1) = 1

                'the cbo.items will place it in index level 1 only, and therefore one child will not exist if not exapnded
                'causing a vb6 style addItem error
                'but, it should place it in index one only after the index 0's group.  Expanding will leave this ok
                'Just lucky that the statement on 1711 is not and indented child line!  It occurs after the 
                'indented lines
            End If

            'normal for both single and indented
            dr.Item(iColIdxCheckBox) = False

            ' Both the grid-data row and the combo row start unchecked and carry the same text.
            drCbo.Item(mcbo.CBO_COL_CHECKBOX) = False
            dr.Item(iColIdxTextBox) = Text

            drCbo.Item(mcbo.CBO_COL_TEXTBOX) = Text

            ' This is replaced by Index further down when a top-level item is inserted.
            oItem.Index = miTotalCount

            If (Index > -1) Then

                Dim ix As Integer
                ' The loop walks downward so each entry is copied before it is overwritten. For
                ' example, with the count raised to 3 and Index 1, entry 3 takes entry 2, entry 2
                ' takes entry 1, and then entry 1 receives the new item. CLng means every shifted
                ' Key must be numeric text.
                For ix = miTotalCount To Index + 1 Step -1
                    mhtItems.Item(ix) = mhtItems.Item(ix - 1) 'reassign
                    mhtItems.Item(ix).Key = CLng(mhtItems.Item(ix).Key) + 1
                Next
                mhtItems.Item(Index) = oItem

            Else
                mhtItems.Item(miTotalCount) = oItem
            End If

            ' Column 0 gets the raised count as text; for an inserted top-level row the Key column
            ' is then set to Index.
            dr.Item(0) = miTotalCount.ToString
            drCbo.Item(0) = miTotalCount.ToString

            If (Indentation <= 0) Then

                If (Index > -1) Then

                    'insert

                    Dim ix As Integer
                    ' Keys from Index onward are raised before inserting. With three rows and
                    ' Index 1, keys 1 and 2 become 2 and 3, and the new row then takes key 1.
                    For ix = Index To mcbo.mData.Rows.Count - 1
                        mcbo.mData.Rows.Item(ix).Item("Key") = CType(mcbo.mData.Rows.Item(ix).Item("Key"), Integer) + 1
                    Next
                    For ix = Index To mcbo.mcboData.Rows.Count - 1
                        mcbo.mcboData.Rows.Item(ix).Item("Key") = CType(mcbo.mcboData.Rows.Item(ix).Item("Key"), Integer) + 1
                    Next

                End If


                ' An Index on an indented item is ignored for the tables; the child row is still
                ' appended.
                If (Index > -1) Then
                    'Can only handle indentation with key paths to children

                    mcbo.mData.Rows.InsertAt(dr, Index)

                    mcbo.mData.Rows.Item(Index).Item("Key") = Index

                    mcbo.mcboData.Rows.InsertAt(drCbo, Index)

                    mcbo.mcboData.Rows.Item(Index).Item("Key") = Index
                    oItem.Index = Index
                    oItem.ItemIndex = Index

                Else
                    ' Appended rows keep the raised count as their key.
                    mcbo.mData.Rows.Add(dr)
                    mcbo.mcboData.Rows.Add(drCbo)
                End If

            Else
                ' ParentKey is read after the child row is added, from the last mData row, so
                ' children attach to whichever top-level row came last.
                mcbo.mDataChild.Rows.Add(dr)
                mcbo.mcboData.Rows.Add(drCbo)
                dr.Item("ParentKey") = mcbo.mData.Rows.Item(mcbo.mData.Rows.Count - 1).Item("Key")
            End If

            'ListItems are what are used in Keypress.  Where the AddItems are used for the ListCount and for the VB6 Editor interface like Addimage

            If (Index > -1) Then
                ' Later list items are renumbered before the insert, so their Index values stay
                ' equal to their positions.
                For i As Integer = Index To MyBase.Count - 1
                    MyBase.Item(i).Index += 1

                Next
                Insert(Index, oItem)
            Else
                MyBase.Add(oItem)
            End If

            ' The image goes on the grid row's appearance, aligned left, and only if a row with
            ' the matching key is found.
            If (Not img Is Nothing) Then
                Dim oRow As UltraGridRow = Nothing

                If (Index > -1) Then
                    ' An inserted row is found by its key Index; an appended row by its key,
                    ' the raised count.
                    oRow = mcbo.GetRowByKey(Index.ToString, mcbo.mgrid.DisplayLayout)
                Else
                    oRow = mcbo.GetRowByKey(miTotalCount.ToString, mcbo.mgrid.DisplayLayout)
                End If
                If (Not oRow Is Nothing) Then
                    oRow.Appearance.Image = img
                    oRow.Appearance.ImageHAlign = Infragistics.Win.HAlign.Left

                End If

            End If

            ' Enabled is assigned only when it is False, because the item already starts enabled.
            If (Not Enabled) Then
                oItem.Enabled = Enabled

            End If

            mcbo.mbLoading = False

            Return oItem

        End Function

        ''' <summary>
        ''' Nothing happens unless Index is between 0 and the dictionary count minus one, and a grid
        ''' row has that key. Otherwise the item leaves ListItems, mcboData, mData and the
        ''' dictionary, and every store is renumbered from 0.
        ''' </summary>
        Public Sub Remove(ByVal Index As Integer)

            If Not mhtItems Is Nothing Then
                If (0 <= Index AndAlso Index <= (mhtItems.Count - 1)) Then

                    Dim vRow As UltraGridRow = mcbo.GetRowByKey(Index, Nothing)

                    If (Not vRow Is Nothing) Then
                        Dim iRowIndex As Integer = vRow.Index
                        Dim i As Integer = 0

                        ' Exit For right after RemoveAt matters, because changing a collection
                        ' inside For Each breaks its enumerator.
                        For Each aItem As NGComboExItem In mcbo.ListItems

                            If (aItem.ItemIndex = Index) Then
                                mcbo.ListItems.RemoveAt(i)
                                Exit For
                            End If
                            i += 1
                        Next

                        i = 0
                        For Each aItem As NGComboExItem In mcbo.ListItems
                            aItem.ItemIndex = i
                            aItem.Index = i
                            i += 1
                        Next

                        ' Exit For straight after Rows.Remove is needed for the same reason.
                        For Each dr As DataRow In mcbo.mcboData.Rows
                            If (dr.Item(0).ToString = CStr(Index)) Then
                                mcbo.mcboData.Rows.Remove(dr)
                                Exit For
                            End If
                        Next
                        i = 0
                        For Each dr As DataRow In mcbo.mcboData.Rows
                            ' The keys are rewritten as consecutive text, so after a removal rows
                            ' 0, 2, 3 become 0, 1, 2.
                            dr.Item("Key") = CStr(i)
                            i += 1
                        Next

                        For Each drChild As DataRow In mcbo.mData.Rows
                            If (drChild.Item(0).ToString = CStr(Index)) Then
                                mcbo.mData.Rows.Remove(drChild)
                                Exit For
                            End If
                        Next

                        i = 0
                        For Each drChildChild As DataRow In mcbo.mData.Rows
                            drChildChild.Item("Key") = CStr(i)
                            i += 1
                        Next

                        ' Entries are shifted down from the grid row's position, not from Index.
                        ' With the count at 3 and row 1 removed, entries 1 and 2 take entries 2
                        ' and 3, and entry 3 is then removed.
                        For j As Integer = iRowIndex To miTotalCount - 1
                            mhtItems.Item(j) = mhtItems.Item(j + 1)
                            mhtItems.Item(j).ItemIndex = j
                            mhtItems.Item(j).Index = j

                        Next
                        mhtItems.Remove(miTotalCount)
                        mcbo.Refresh()
                        ' The count drops only after Refresh, so it still holds the old last key
                        ' when entry miTotalCount is removed.
                        miTotalCount -= 1

                    End If
                End If

            End If

            Return

        End Sub

        ''' <summary>
        ''' Index is a row position, not a key. Only top-level rows in mData are changed, together
        ''' with the same position in mcboData. AcceptChanges marks both rows unchanged after the
        ''' edit.
        ''' </summary>
        Public Sub UpdateListItemText(ByVal Index As Integer, Optional ByVal Text As String = Nothing)
            mcbo.mData.Rows.Item(Index).Item(2) = Text
            mcbo.mcboData.Rows.Item(Index).Item(2) = Text


            mcbo.mData.Rows.Item(Index).AcceptChanges()
            mcbo.mcboData.Rows.Item(Index).AcceptChanges()

        End Sub

        ''' <summary>
        ''' The item is stored in, and read from, the Tag of the combo's displayed row at that
        ''' position.
        ''' </summary>
        Private Property ItemTagVariant(ByVal row As Integer) As NGComboExItem

            Get
                Return mcbo.AsCombo.Rows(row).Tag
            End Get
            Set(value As NGComboExItem)
                mcbo.AsCombo.Rows(row).Tag = value
            End Set

        End Property


        ''' <summary>
        ''' Reading -1 returns a fresh blank item that is never stored. Writing puts the value
        ''' straight into the dictionary and leaves the tables alone.
        ''' </summary>
        Public Property Item(ByVal row As Integer) As NGComboExItem
            Get
                If (row = -1) Then
                    Return New NGComboExItem(mcbo, -1, Nothing, Nothing, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                Else
                    Return GetItemByKey(row)
                End If
            End Get
            Set(value As NGComboExItem)
                mhtItems.Item(row) = value
            End Set
        End Property

        ''' <summary>
        ''' This enumerates the dictionary values in the dictionary's own order, not in grid order.
        ''' </summary>
        Public ReadOnly Property AllItems As IEnumerator
            Get
                Return mhtItems.Values.GetEnumerator
            End Get

        End Property

        ''' <summary>
        ''' Integer keys 0 to Count-1 are scanned, and the first item whose Key equals sKey is
        ''' returned. If no item matches, the result is Nothing.
        ''' </summary>
        Public ReadOnly Property Item(ByVal sKey As String) As NGComboExItem
            Get

                Dim i As Integer = 0

                For i = 0 To mhtItems.Count - 1
                    Dim aItem As NGComboExItem = mhtItems.Item(i)

                    If (aItem.Key.Equals(sKey)) Then
                        Return aItem
                    End If
                Next
                Return Nothing

            End Get

        End Property

        ''' <summary>
        ''' Returns Nothing when the combo is empty or iRow is negative. When sorted, the Key cell
        ''' of displayed row iRow is looked up as text; otherwise iRow is used directly as the
        ''' dictionary key.
        ''' </summary>
        Public Function GetItemByKey(ByVal iRow As Integer) As NGComboExItem
            If (mcbo.ListCount = 0) Then
                Return Nothing
            End If
            If (iRow < 0) Then

                Return Nothing
            End If

            If (mcbo.Sorted) Then
                Dim iItemKey As String = CType(mcbo.AsCombo.Rows(iRow).Cells("Key").Value, String)
                If (mhtItems.ContainsKey(iItemKey)) Then
                    Return mhtItems.Item(iItemKey)


                End If
            Else
                If (mhtItems.ContainsKey(iRow)) Then
                    Return mhtItems.Item(iRow)
                End If
            End If

            Return Nothing
        End Function
    End Class

#End Region




End Class
