' Exposes the list side of the combo control: its events, item lookup and insertion, the item and
' image collections, selection and index properties, sorting, and the multi-select and checkbox
' modes. Items live in the collection returned by ListItems and are shown as rows in two grids,
' the UltraCombo mcbo (reached through AsCombo) and mgrid. GetRowByKey and the mode setters choose
' or update one or both grids. Changing Sorted renumbers the items through ResetIndexes so their
' indexes follow the new row order. ListIndex and DoClick raise the shared mbProcessing flag while
' they run.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms.Design

Partial Public Class MITAREXComboEx
  Inherits BaseUserControl

#Region " Private Class Declarations "

  ''' <summary>
  ''' Of these events, only ClickEvent is raised in this part of the class, from DoClick.
  ''' </summary>
  Public Event DropDown As DropDownEventHandler
  Public Event ClickEvent As ClickEventEventHandler
  Public Event CloseUp As CloseUpEventHandler
  Public Event KeyDownEvent As KeyDownEventEventHandler
  Public Event KeyPressEvent As KeyPressEventEventHandler
  Public Event Change As ChangeEventHandler
  Public Event NGAfterRowActivate As NGAfterRowActivateEventHandler
  Public Event SelectedIndexClick As SelectedIndexClickEventHandler

#End Region


  ''' <summary>
  ''' Get row by key value.
  ''' </summary>
  ''' <param name="sKey">Key value in "Key" column.</param>
  Public Function GetRowByKey(ByVal skey As String, _
                              Optional ByVal dispLayout As UltraGridLayout = Nothing) As UltraGridRow

    ' Searches every band of the chosen layout and returns the first data row whose "Key" cell,
    ' converted with CStr, equals skey exactly; returns Nothing when no row matches.
    Dim band As UltraGridBand
    Dim rwEnum As IEnumerable

    Const rowType As GridRowType = GridRowType.DataRow

    ' When no layout is passed, mgrid is searched if multi-select, indented or image mode is on,
    ' and the combo otherwise. `Or` evaluates all three operands.
    If dispLayout Is Nothing Then
      If MultiSelect Or mbIndented Or mbImage Then
        dispLayout = mgrid.DisplayLayout
      Else
        dispLayout = AsCombo.DisplayLayout
      End If
    End If

    For Each band In dispLayout.Bands
      rwEnum = band.GetRowEnumerator(rowType)

      ' Example: with data rows keyed "3" and "7", skey "7" returns the second row, and skey "07"
      ' returns Nothing, because the comparison is on strings.
      For Each row As UltraGridRow In rwEnum
        If CStr(row.Cells("Key").Value) = skey Then
          Return row
        End If
      Next
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Forwards the text and position to the collection's Add and fixes every other argument. What
  ''' the default position of -1 means is decided by Add.
  ''' </summary>
  Public Sub AddItem(ByVal sText As String, Optional ByVal iPos As Integer = -1)
    ListItems.Add(iPos, Nothing, sText, Nothing, Nothing, 0, False, True, Nothing, Nothing)
  End Sub

  Public Function IsItemInList(ByVal sMatch As String) As Boolean
    Dim bReturnValue As Boolean = False
    ' Both sides are lowercased, so the match ignores case. "Apple" finds an item with text
    ' "APPLE". The loop stops at the first hit.
    sMatch = sMatch.ToLower()
    For Each Item As NGComboExItem In ListItems
      If Item.Text.ToLower = sMatch Then
        bReturnValue = True
        Exit For
      End If
    Next
    Return bReturnValue
  End Function

  ''' <summary>
  ''' Items, ListItems and List all return the same collection. Their setters discard the assigned
  ''' value, so the collection can't be replaced through them.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
  Public Property Items() As NGComboExItemCollection
    Get
      Return ListItems
    End Get
    Set(ByVal Value As NGComboExItemCollection)
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)>
  Public ReadOnly Property IsDroppedDown() As Boolean
    Get
      ' Reports the drop-down state of the inner UltraCombo.
      Return mcbo.IsDroppedDown
    End Get
  End Property

  Public Sub ToggleDropdown()
    mcbo.ToggleDropdown()
  End Sub

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
  Public Property ListItems() As NGComboExItemCollection
    Get
      Return mItemColl
    End Get
    Set(ByVal Value As NGComboExItemCollection)
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)>
  Public Property List() As NGComboExItemCollection
    Get
      Return ListItems
    End Get
    Set(ByVal Value As NGComboExItemCollection)
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
  Public Property Images() As NGComboExImageCollection
    Get
      Return mImageColl
    End Get
    Set(ByVal Value As NGComboExImageCollection)
    End Set
  End Property

  ''' <summary>
  ''' Alias for mcbo, used wherever the code works with the combo grid rather than mgrid.
  ''' </summary>
  Private ReadOnly Property AsCombo() As UltraCombo
    Get
      Return mcbo
    End Get
  End Property

  ''' <summary>
  ''' Get/Set indented mode.
  ''' </summary>
  ''' <value> Boolean</value>
  ''' <remarks>VB6 property.</remarks>
  Public Property Indented() As Boolean
    Get
      Return mbIndented
    End Get
    Set(ByVal value As Boolean)
      ' Only stores the flag. GetRowByKey reads it to choose mgrid's layout.
      mbIndented = value
    End Set
  End Property

  ''' <summary>
  ''' Get equivalent to Text in TextBox.
  ''' </summary>
  ''' <value>String</value>
  ''' <remarks>Same as Text above.</remarks>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
         System.ComponentModel.Browsable(False)>
  Public Property CtlText() As String
    Get
      Return Me.Text
    End Get
    Set(ByVal value As String)
      Text = value
    End Set
  End Property

  ''' <summary>
  ''' Get/Set Combo position.
  ''' </summary>
  ''' <value>Integer</value>
  ''' <remarks>
  ''' Like SelectedIndex.
  ''' </remarks>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
     System.ComponentModel.Browsable(False)> _
  Public Property ListIndex() As Integer
    Get
      Return miListIndex
    End Get
    Set(ByVal Value As Integer)
      ' The Finally block clears mbProcessing even if selecting a row throws.
      mbProcessing = True
      Try
        ' The stored index is kept even when it is out of range. With 3 rows, setting 5 leaves
        ' miListIndex at 5 and clears Text. A negative value goes through SelectedIndex, which
        ' clears the selected row and resets miListIndex to -1.
        miListIndex = Value
        If Value >= 0 Then
          'First validate that value is within the range of the grid
          If AsCombo.Rows.Count > Value Then
            Items(Value).Selected = True
            AsCombo.Rows(Value).Selected = True
          Else
            Text = String.Empty
          End If

        Else
          Me.SelectedIndex = Value
        End If
      Finally
        mbProcessing = False
      End Try
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
     System.ComponentModel.Browsable(False)>
  Public ReadOnly Property ListCount() As Integer
    Get
      ' Counts items in the collection, not grid rows.
      Return ListItems.Count
    End Get
  End Property

  ''' <summary>
  ''' Does nothing. It is kept so callers of CtlRefresh still compile.
  ''' </summary>
  Public Sub CtlRefresh()
    'NOOP
  End Sub

  ''' <summary>
  ''' Get/Set the separator; an empty value resets it to ";".
  ''' </summary>
  ''' <value>String.</value>
  Public Property Separator() As String
    Get
      Return msSeparator
    End Get
    Set(ByVal value As String)
      ' Both Nothing and "" reset the separator to ";". A string holding only a space is stored as
      ' given.
      If String.IsNullOrEmpty(value) Then
        msSeparator = ";"
      Else
        msSeparator = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Sorted reads true when the combo's first band has any sorted column. The setter keeps both
  ''' grids in step.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
      System.ComponentModel.Browsable(False)> _
  Public Property Sorted() As Boolean
    Get
      'use the combo property.
      Return AsCombo.DisplayLayout.Bands(0).SortedColumns.Count > 0
    End Get
    Set(ByVal Value As Boolean)
      If Value Then
        If AsCombo.DisplayLayout.Bands(0).SortedColumns.Count <= 0 Then 'only need to do this once
          ' The False argument makes the sort on "Text" ascending. The count check avoids adding
          ' the column a second time.
          AsCombo.DisplayLayout.Bands(0).SortedColumns.Add(AsCombo.DisplayLayout.Bands(0).Columns("Text"), False)
        End If
        If mgrid.DisplayLayout.Bands(0).SortedColumns.Count <= 0 Then 'only need to do this once
          mgrid.DisplayLayout.Bands(0).SortedColumns.Add(mgrid.DisplayLayout.Bands(0).Columns("Text"), False)
        End If
      Else
        AsCombo.DisplayLayout.Bands(0).SortedColumns.Clear()
        mgrid.DisplayLayout.Bands(0).SortedColumns.Clear()
      End If

      ' Items must be renumbered after the rows reorder, otherwise item indexes and row keys would
      ' no longer match row positions.
      Refresh()
      ResetIndexes()
    End Set
  End Property

  ''' <summary>
  ''' Rebuilds the item dictionary so each key equals the row's current position. Every item is
  ''' looked up by its old key before any cell is overwritten.
  ''' </summary>
  Private Sub ResetIndexes()
    Dim itm As NGComboExItem
    Dim dic As New System.Collections.Generic.Dictionary(Of Integer, NGComboExItem)

    For i As Integer = 0 To mcbo.Rows.Count - 1
      ' The row's first cell holds the item's current key. Example: if sorted rows carry keys 2,
      ' 0, 1, then position 0 gets item 2, position 1 gets item 0, and so on.
      itm = ListItems.mhtItems.Item(CInt(mcbo.Rows(i).Cells(0).Value))
      dic(i) = itm
      itm.Index = i
      itm.ItemIndex = i
    Next
    ListItems.mhtItems = dic

    ' Only after the dictionary is replaced are the first cells rewritten to 0, 1, 2…, in both
    ' mcbo and mgrid.
    For i As Integer = 0 To mcbo.Rows.Count - 1
      mcbo.Rows(i).Cells(0).Value = i
    Next

    For i As Integer = 0 To mgrid.Rows.Count - 1
      mgrid.Rows(i).Cells(0).Value = i
    Next
    mcbo.Refresh()
  End Sub


  ''' <summary>
  ''' Turning MultiSelect on or off also shows or hides the checkbox column through CheckList.
  ''' </summary>
  Public Property MultiSelect() As Boolean
    Get
      Return mbMultiSelect
    End Get
    Set(ByVal Value As Boolean)
      'using multi-select, we need to have them checkable
      If CheckList AndAlso Not mbMultiSelect Then
        Value = True
      End If

      mbMultiSelect = Value

      If Value Then
        AsCombo.DisplayLayout.Override.SelectTypeRow = SelectType.Extended
      Else
        AsCombo.DisplayLayout.Override.SelectTypeRow = SelectType.Single
      End If

      CheckList = Value

    End Set
  End Property

  ''' <summary>
  ''' Only MRUDropDownCombo changes the combo itself, switching it to DropDown and enabling its text
  ''' box. Other values are just stored.
  ''' </summary>
  Public Property ComboStyle() As NGComboBoxStyle
    Get
      Return menComboBoxStyle
    End Get
    Set(ByVal Value As NGComboBoxStyle)
      menComboBoxStyle = Value

      Select Case Value
        Case NGComboBoxStyle.MRUDropDownCombo
          AsCombo.DropDownStyle = UltraComboStyle.DropDown
          If AsCombo.Textbox IsNot Nothing Then
            AsCombo.Textbox.Enabled = True
          End If
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Get/Set presence of CheckBox column
  ''' </summary>
  ''' <value> Boolean</value>
  Public Property CheckList() As Boolean
    Get
      ' The getter reads mgrid's column, while the setter updates both grids. Enabling also
      ' switches both grids to extended row selection. Disabling leaves the selection type as it
      ' was.
      Return Not mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Hidden 'When we are hidding, we have false
    End Get
    Set(ByVal Value As Boolean)
      AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = Not Value
      AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").Width = 12
      If Value Then AsCombo.DisplayLayout.Override.SelectTypeRow = SelectType.Extended

      mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = Not Value
      mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Width = 12
      If Value Then mgrid.DisplayLayout.Override.SelectTypeRow = SelectType.Extended
      mgrid.DisplayLayout.InterBandSpacing = 0

      AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").CellAppearance.TextHAlign = HAlign.Right
    End Set
  End Property

  ''' <summary>
  ''' Sets the combo's MaxLength.
  ''' </summary>
  Public WriteOnly Property SetMaxLength() As Integer
    Set(ByVal Value As Integer)
      ' Write-only. The value goes straight to the inner combo.
      mcbo.MaxLength = Value
    End Set
  End Property

  ''' <summary>
  ''' The empty getter returns 0 and the setter ignores its value.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
         System.ComponentModel.Browsable(False)>
  Public Property SelectionStart() As Integer
    Get
      'not used here
    End Get
    Set(ByVal Value As Integer)
      'not used here
    End Set
  End Property

  ''' <summary>
  ''' The getter returns the selected combo row's index, or -1 when none is selected. The setter
  ''' indexes Rows directly for non-negative values. Negative values clear the selection and reset
  ''' miListIndex to -1.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
     System.ComponentModel.Browsable(False)> _
  Public Property SelectedIndex() As Integer
    Get
      'The grid supports this.
      If mcbo.SelectedRow IsNot Nothing Then
        Return mcbo.SelectedRow.Index
      Else
        Return -1
      End If
    End Get
    Set(ByVal Value As Integer)
      'The grid supports this.
      If Value >= 0 Then
        mcbo.SelectedRow = mcbo.Rows(Value)
      Else
        mcbo.SelectedRow = Nothing
        'and set the listindex to -1
        miListIndex = -1
      End If

    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
    System.ComponentModel.Browsable(False)> _
 Public ReadOnly Property SelectedItems() As List(Of NGComboExItem)
    Get
      ' Builds a new list on each call.
      Dim rw As UltraGridRow
      Dim child As UltraGridRow
      Dim itms As New List(Of NGComboExItem)

      ' A row is included if it is selected or its checkbox cell is true. It is added once even
      ' when both hold. Items are found through the integer in the row's "Key" cell. For each
      ' top-level row, matching rows of its first child band are added right after it.
      For Each rw In mcbo.Rows
        If rw.Selected Or CType(rw.Cells("CheckBox").Value, Boolean) = True Then
          itms.Add(ListItems.Item(CInt(rw.Cells("Key").Value)))
        End If
        'now also if these are multiline and we have children, check them!
        If rw.ChildBands IsNot Nothing Then
          For Each child In rw.ChildBands(0).Rows
            If child.Selected Or CType(child.Cells("CheckBox").Value, Boolean) = True Then
              itms.Add(ListItems.Item(CInt(child.Cells("Key").Value)))
            End If
          Next
          child = Nothing
        End If
      Next
      rw = Nothing

      Return itms
    End Get
  End Property


  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
  Public Property Style() As Integer
    Get
      ' Only stored here.
      Return miStyle
    End Get
    Set(ByVal Value As Integer)
      miStyle = Value
    End Set
  End Property


  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
           System.ComponentModel.Browsable(False)> _
    Public Property Mask() As String
    Get
      ' Mask and PromptChar always return "" and ignore assignments. The other mask properties
      ' return 0.
      Return String.Empty
    End Get
    Set(ByVal Value As String)
      'NOOP
    End Set
  End Property


  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
  Public Property MaskType() As Integer
    Get
      'NOOP
    End Get
    Set(ByVal Value As Integer)
      'NOOP
    End Set
  End Property


  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
 System.ComponentModel.Browsable(False)> _
  Public Property MaskDisplayMode() As Integer
    Get
      'NOOP
    End Get
    Set(ByVal Value As Integer)
      'NOOP
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
 System.ComponentModel.Browsable(False)> _
  Public Property MaskClipMode() As Integer
    Get
      'NOOP
    End Get
    Set(ByVal Value As Integer)
      'NOOP
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
    Public Property MaskDataMode() As Integer
    Get
      'NOOP
    End Get
    Set(ByVal Value As Integer)
      'NOOP
    End Set
  End Property


  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
   System.ComponentModel.Browsable(False)> _
    Public Property PromptChar() As String
    Get
      Return String.Empty
    End Get
    Set(ByVal Value As String)
      'NOOP
    End Set
  End Property

  ''' <summary>
  ''' ClickEvent is raised synchronously while mbProcessing is true. The flag is cleared once the
  ''' handlers return.
  ''' </summary>
  Public Sub DoClick()
    'VB6 DoClick did more than we will know how to handle.
    'VB6 simulated a click, which caused the text to change like expected
    'in the control.
    mbProcessing = True
    RaiseEvent ClickEvent(Me, New EventArgs)
    mbProcessing = False

  End Sub

  ''' <summary>
  ''' Maps to the maximum row count of the combo's first band. mgrid is not changed.
  ''' </summary>
  <System.ComponentModel.Browsable(False)>
  Public Property MaxListItems() As Integer
    Get
      Return AsCombo.DisplayLayout.Bands(0).MaxRows
    End Get
    Set(ByVal Value As Integer)
      AsCombo.DisplayLayout.Bands(0).MaxRows = Value
    End Set
  End Property


End Class
