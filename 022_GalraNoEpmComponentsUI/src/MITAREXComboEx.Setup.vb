' Builds and configures a composite checkable combo control. The constructor creates three
' DataTables: a parent and child pair held in a DataSet bound to mgrid, and a flat table bound to
' mcbo. It then hides their Key and CheckBox columns and wires handlers to the combo's textbox. In
' styles other than MRUDropDownCombo, lblNoInput is laid over the textbox while it has focus,
' mirrors the typed text, and writes that text back to the combo on leave. The shared mbProcessing
' flag, which Clear raises, keeps the label from mirroring text while the control is being reset,
' and BulkUpdate and BeginInit/EndInit all switch the same mcbo event manager on and off.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class MITAREXComboEx
    Inherits GalraNo.Epm.Components.UI.BaseUserControl
    Implements System.ComponentModel.ISupportInitialize

#Region "Private variables "
    ''' <summary>
    ''' Both collections are created with this control as their owner, so they exist before the
    ''' constructor body runs.
    ''' </summary>
    Private mItemColl As NGComboExItemCollection = New NGComboExItemCollection(Me)
    Private mImageColl As NGComboExImageCollection = New NGComboExImageCollection(Me)
	''' <summary>
	''' These indexes follow the column order built in the constructor. mDataChild is Key,
	''' ParentKey, CheckBox, Text, so its checkbox is 2 and its text is 3. mData and mcboData lack
	''' ParentKey, so theirs are 1 and 2. They are public fields, so a caller can reassign them.
	''' </summary>
	Public DATACHILD_COL_CHECKBOX As Integer = 2
	Public DATACHILD_COL_TEXTBOX As Integer = 3
	Public DATA_COL_KEY As Integer = 0
	Public DATA_COL_CHECKBOX As Integer = 1
	Public DATA_COL_TEXTBOX As Integer = 2
	Public CBO_COL_CHECKBOX As Integer = 1
	Public CBO_COL_TEXTBOX As Integer = 2
#Disable Warning IDE1006 ' Naming Styles
	''' <summary>
	''' CalcOptimalColumnWidth falls back to this width when every measured cell has zero width,
	''' including when there are no rows.
	''' </summary>
	Private DEFAULT_COL_WIDTH As Integer = 50
	Private MIN_DROPDOWN_HEIGHT As Integer = 100
#Enable Warning IDE1006 ' Naming Styles
    Private msSeparator As String = ";"
    Private mbShowtoolTip As Boolean = False
	Private mbHitControlV As Boolean = False
	Private mbExcludeOptOut As Boolean = False
	Private mbNoEvent As Boolean = False
	Private mbEnabled As Boolean = True
	Private mbBulkUpdate As Boolean = False
	Private mbFixedRows As Boolean = False
    Private mbGrandeCboList As Boolean = False
	Private mbMultiSelect As Boolean = False
	Private menComboBoxStyle As NGComboBoxStyle = NGComboBoxStyle.DropDownList
	Private miStyle As Integer = 0
	''' <summary>
	''' A value of -1 means no item is selected, and Clear resets it to this value.
	''' </summary>
	Private miListIndex As Integer = -1
	Private mbKeyDownForMouseMove As Boolean = False
	Private miCboKeyDownIndex As Integer = 0
	Private mlLastClosed As Long = 0
	Public mbIndented As Boolean = False
	Private mbVisible As Boolean = True
	Public mbProcessing As Boolean = False
	Private mbProcessed As Boolean = False
	Private mhtSelectedRows As New List(Of UltraGridRow)

	Private mbDoingTextChanged As Boolean = False
	Private mbProcessingKeys As Boolean = False
	Private mbAutoKeySearch As Boolean = True
    Private mbMouseDown As Boolean = False
 	Public moBounds As Rectangle = New Rectangle

#End Region

#Region " Creation and destruction "
	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' The creation filter is given this control as its owner and is attached to mcbo before
		' any data is bound.
		moCreationFilter = New NGCreationFilter(Me)
		mcbo.CreationFilter = moCreationFilter
		AsCombo.DisplayStyle = EmbeddableElementDisplayStyle.VisualStudio2005

		' Unbound columns are removed before binding so that only the DataTable columns appear in
		' the band.
		AsCombo.DisplayLayout.Bands(0).Columns.ClearUnbound()

		mDS = New DataSet

		Me.mDataChild = New DataTable

		' The child table carries ParentKey in addition to the parent table's columns, which
		' shifts its CheckBox and Text indexes by one.
		mDataChild.Columns.Add("Key")
		mDataChild.Columns.Add("ParentKey")
		mDataChild.Columns.Add("CheckBox", GetType(Boolean))
		mDataChild.Columns.Add("Text")

		Me.mData = New DataTable

		mData.Columns.Add("Key")
		mData.Columns.Add("CheckBox", GetType(Boolean))
		mData.Columns.Add("Text")

		Me.mcboData = New DataTable

		mcboData.Columns.Add("Key")
		mcboData.Columns.Add("CheckBox", GetType(Boolean))
		mcboData.Columns.Add("Text")

		' Only mData and mDataChild go into mDS for mgrid; mcboData is bound on its own to mcbo.
		mDS.Tables.Add(mData)
		mDS.Tables.Add(mDataChild)

		mcbo.DataSource = mcboData

		mcbo.DataBind()

		mgrid.DataSource = mDS
		mgrid.DataBind()

		' Hiding Key and CheckBox leaves Text as the only visible column, and it is also the
		' DisplayMember.
		AsCombo.DisplayLayout.Bands(0).Columns("Key").Hidden = True
		AsCombo.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = True

		AsCombo.DisplayMember = "Text"
		AsCombo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005

		AsCombo.DisplayLayout.Bands(0).ColHeadersVisible = False

		AsCombo.DropDownWidth = 0
		AsCombo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
		AsCombo.Text = String.Empty

		mgrid.DisplayLayout.Override.SelectTypeRow = SelectType.Single	'Makes sure only one row of a grid gets selected
		mgrid.DisplayLayout.Override.SelectTypeCell = SelectType.None

		mgrid.DisplayLayout.Bands(0).Columns("Key").Hidden = True
		mgrid.DisplayLayout.Bands(0).Columns("CheckBox").Hidden = True
		mgrid.DisplayLayout.Bands(0).ColHeadersVisible = False

		mgrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
		' Indentation sets how far child-band rows are offset from their parents in mgrid.
		mgrid.DisplayLayout.Bands(0).Indentation = 2

		mgrid.DisplayLayout.Override.CellClickAction = CellClickAction.EditAndSelectText

        mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = SystemColors.Highlight
        mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText

        mgrid.DisplayLayout.TabNavigation = TabNavigation.NextCell

		' By default, selected item text is added to the combo; AddSelectedItemTextToCombo exposes
		' this setting.
		mbAddSelected = True

		' ComboStyle is read here at construction. For styles other than MRUDropDownCombo, the
		' textbox is disabled and lblNoInput shows the text instead.
		If ComboStyle <> NGComboBoxStyle.MRUDropDownCombo Then
			If AsCombo.Textbox IsNot Nothing Then AsCombo.Textbox.Enabled = False
		End If

		' Handlers are attached only if the textbox exists when the constructor runs.
		If AsCombo.Textbox IsNot Nothing Then
			AddHandler AsCombo.Textbox.MouseDown, AddressOf TextBoxClick
			AddHandler AsCombo.Textbox.GotFocus, AddressOf TextBoxEnter
			AddHandler AsCombo.Textbox.LostFocus, AddressOf TextBoxLeave
			AddHandler AsCombo.Textbox.TextChanged, AddressOf TextBoxTextChanged
		End If

	End Sub


#End Region

    Public Property CalledFromTasking() As Boolean
		Get
			Return Me.mbCalledFromTasking
		End Get
		Set(ByVal Value As Boolean)
			Me.mbCalledFromTasking = Value
		End Set
	End Property

    Public Property ShowToolTip() As Boolean
        Get
            Return Me.mbShowtoolTip
        End Get
        Set(ByVal Value As Boolean)
            Me.mbShowtoolTip = Value
        End Set
    End Property

    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal newValue As Font)
            MyBase.Font = newValue
            AsCombo.Font = newValue
            mgrid.Font = newValue
            lblNoInput.Font = newValue
        End Set
    End Property

    Public Property ExcludeOptOut() As Boolean
        Get
            Return mbExcludeOptOut
        End Get
        Set(ByVal Value As Boolean)
            mbExcludeOptOut = Value
        End Set
    End Property

    ''' <summary>
    ''' This mirrors typed text into the overlay label, but does nothing while mbProcessing is set,
    ''' for example during Clear.
    ''' </summary>
    Private Sub TextBoxTextChanged(ByVal sender As Object, ByVal args As EventArgs)
        If mbProcessing Then Return
		If lblNoInput Is Nothing Or AsCombo.Textbox Is Nothing Then Return
		If ComboStyle <> NGComboBoxStyle.MRUDropDownCombo Then lblNoInput.Text = AsCombo.Textbox.Text
	End Sub

	''' <summary>
	''' The label is added to the combo's controls only if it is not already there. It is then sized
	''' to the textbox and widened 3 pixels to the left, so its right edge stays put. For example, a
	''' textbox at Left 10 and Width 100 gives a label at Left 7 and Width 103, still ending at 110.
	''' </summary>
	Private Sub TextBoxEnter(ByVal sender As Object, ByVal args As EventArgs)
		If lblNoInput Is Nothing Or AsCombo.Textbox Is Nothing Then Return
		If ComboStyle <> NGComboBoxStyle.MRUDropDownCombo Then
			If Not AsCombo.Controls.Contains(Me.lblNoInput) Then
				lblNoInput.UseMnemonic = False
				AsCombo.Controls.Add(Me.lblNoInput)
			End If
			lblNoInput.Location = AsCombo.Textbox.Location
			lblNoInput.BackColor = System.Drawing.SystemColors.Highlight
			lblNoInput.ForeColor = System.Drawing.SystemColors.HighlightText
			lblNoInput.Size = AsCombo.Textbox.Size
            lblNoInput.Width += 3 'Widen the label for better view.
            lblNoInput.Left -= 3 'Move the label to the left by the amount of expansion
            lblNoInput.Visible = True
            lblNoInput.BringToFront()
		End If
	End Sub

	Public Property AddSelectedItemTextToCombo() As Boolean
		Get
			AddSelectedItemTextToCombo = Me.mbAddSelected
		End Get
		Set(ByVal Value As Boolean)
			mbAddSelected = Value
		End Set
	End Property

	''' <summary>
	''' The label is removed on every leave, so TextBoxEnter adds it again next time. In styles
	''' other than MRUDropDownCombo, the label's text becomes the combo's text.
	''' </summary>
	Private Sub TextBoxLeave(ByVal sender As Object, ByVal args As EventArgs)
		AsCombo.Controls.Remove(Me.lblNoInput)
		If ComboStyle <> NGComboBoxStyle.MRUDropDownCombo Then AsCombo.Text = lblNoInput.Text
		lblNoInput.Visible = False
    End Sub

    ''' <summary>
    ''' Clicking the textbox opens the dropdown only when it is closed; ResetComboButton runs after
    ''' the toggle.
    ''' </summary>
    Private Sub TextBoxClick(ByVal sender As Object, ByVal args As MouseEventArgs)
        If Not AsCombo.IsDroppedDown Then
            mcbo.ToggleDropdown()
            Me.ResetComboButton()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the overlay label behaves the same as clicking the textbox.
    ''' </summary>
    Private Sub lblNoInput_Click(sender As Object, e As EventArgs) Handles lblNoInput.Click
        If Not AsCombo.IsDroppedDown Then
            mcbo.ToggleDropdown()
            Me.ResetComboButton()
        End If
    End Sub


    ''' <summary>
    ''' Each row in grd.DisplayLayout.Rows is measured for column iCol with a 2000-pixel layout
    ''' width, plus 5, and the maximum is kept. A zero maximum becomes DEFAULT_COL_WIDTH. CheckList
    ''' adds column 1's width plus 16, and bScrolls adds 10. The result is raised to mcbo.Width if
    ''' smaller, otherwise 4 is added. Example: max 120, CheckList with column 1 at 20 gives 156,
    ''' scrolls give 166, and with mcbo.Width 150 the result is 170; with mcbo.Width 200 it is 200.
    ''' </summary>
    Public Function CalcOptimalColumnWidth(ByVal iCol As Integer, ByVal grd As UltraGridBase, Optional ByVal bScrolls As Boolean = False) As Integer
		Dim iMaxWidth As Integer = 0
		Dim iWidth As Integer = 0
		Dim sf As System.Drawing.StringFormat = System.Drawing.StringFormat.GenericDefault
		Using g As Graphics = grd.CreateGraphics()

			For Each row As UltraGridRow In grd.DisplayLayout.Rows
				iWidth = CInt(g.MeasureString(row.Cells(iCol).Text, grd.Font, 2000, sf).ToSize().Width + 5)

				If iWidth > iMaxWidth Then iMaxWidth = iWidth
			Next
		End Using

		iWidth = CInt(IIf(iMaxWidth = 0, DEFAULT_COL_WIDTH, iMaxWidth))
		If Me.CheckList Then
			iWidth += grd.DisplayLayout.Bands(0).Columns(1).Width + 16
		End If

		If bScrolls = True Then iWidth += 10	' Add in size of vertical scrolling bar

		If iWidth < mcbo.Width Then
			iWidth = mcbo.Width
		Else
			iWidth += 4
		End If

		Return iWidth
    End Function

    ''' <summary>
    ''' This shadows the base property so it can also set mcbo to read-only and disabled together.
    ''' The getter returns the stored flag, not the base value.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return mbEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbEnabled = Value
            MyBase.Enabled = Value
            mcbo.ReadOnly = Not (Value)
            mcbo.Enabled = Value
        End Set
    End Property

	''' <summary>
	''' The setter applies a bottom padding of 5 whatever value is passed.
	''' </summary>
	Public Shadows Property Padding() As System.Windows.Forms.Padding
		Get
			Return MyBase.Padding
		End Get
		Set(ByVal Value As System.Windows.Forms.Padding)
			MyBase.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		End Set

	End Property

	<BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), DefaultValue(ComboBoxStyle.DropDown), Description("Controls the appearance and functionality of the combo box.")> _
Public Shadows Property DropDownList() As ComboBoxStyle
		Get

		End Get
		Set(ByVal Value As ComboBoxStyle)
		End Set
	End Property
	''' <summary>
	''' The alpha is forced to 255, so a semi-transparent colour is stored as opaque. If the
	''' assignment throws, the exception is swallowed and the previous colour stays.
	''' </summary>
	Public Shadows Property BackColor() As Color
		Get
			Return AsCombo.Appearance.BackColor
		End Get
		Set(ByVal Value As Color)
			Try
				AsCombo.Appearance.BackColor = Color.FromArgb(255, Value)
			Catch ex As Exception
			End Try
		End Set
	End Property

	''' <summary>
	''' As with BackColor, the alpha is forced to 255 and errors are ignored.
	''' </summary>
	<BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public Property BackColorDisabled() As Color
		Get
			Return AsCombo.Appearance.BackColorDisabled
		End Get
		Set(ByVal Value As Color)
			Try
				AsCombo.Appearance.BackColorDisabled = Color.FromArgb(255, Value)
			Catch ex As Exception
			End Try
		End Set
	End Property

	''' <summary>
	''' This applies the same opaque-colour rule to the disabled button background.
	''' </summary>
	<BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public Property ButtonAppearanceBackColorDisabled() As Color
		Get
			Return AsCombo.ButtonAppearance.BackColorDisabled
		End Get
		Set(ByVal Value As Color)
			Try
				AsCombo.ButtonAppearance.BackColorDisabled = Color.FromArgb(255, Value)
			Catch ex As Exception
			End Try
		End Set
	End Property

	Public Property HitControlV() As Boolean
		Get
			Return mbHitControlV
		End Get
		Set(ByVal Value As Boolean)
			mbHitControlV = Value
		End Set
	End Property

	Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(pe)
    End Sub

    ''' <summary>
    ''' Property to set the Max Drop Down Lines.
    ''' </summary>
    ''' <remarks></remarks>
    <BrowsableAttribute(False)>
    Public Property MaxDropDownLines As Integer
        Get
            Return mcbo.MaxDropDownItems
        End Get
        Set(ByVal value As Integer)
            mcbo.MaxDropDownItems = value
        End Set
    End Property


	''' <summary>
	''' True suspends this control's layout and turns off every mcbo event; false resumes layout
	''' without forcing a layout pass and turns events back on. BeginInit and EndInit use the same
	''' switch, so ending either re-enables events.
	''' </summary>
	Public Property BulkUpdate() As Boolean
		Get
			Return mbBulkUpdate
		End Get
		Set(ByVal Value As Boolean)
			mbBulkUpdate = Value
			'Set SuspendLayout first before disabling events
			If Value = True Then
				Me.SuspendLayout()
				mcbo.EventManager.AllEventsEnabled = False
			Else
				Me.ResumeLayout(False)
				mcbo.EventManager.AllEventsEnabled = True
			End If
		End Set
	End Property


    ''' <summary>
    ''' Fixed-row settings are applied to both mcbo and mgrid only when the value is true. Setting
    ''' false changes just the flag and leaves the earlier layout settings in place.
    ''' </summary>
    Public Property FixedRows() As Boolean
        Get
            Return mbFixedRows
        End Get
        Set(ByVal Value As Boolean)
            mbFixedRows = Value
            If Value = True Then
                mcbo.DisplayLayout.Override.SpecialRowSeparator = SpecialRowSeparator.FixedRows
                mcbo.DisplayLayout.Override.FixedRowSortOrder = FixedRowSortOrder.NotSorted
                mgrid.DisplayLayout.Override.SpecialRowSeparator = SpecialRowSeparator.FixedRows
                mgrid.DisplayLayout.Override.FixedRowSortOrder = FixedRowSortOrder.NotSorted

            End If
        End Set
    End Property

    Public Property GrandeItemList() As Boolean
        Get
            GrandeItemList = Me.mbGrandeCboList
        End Get
        Set(ByVal Value As Boolean)
            Me.mbGrandeCboList = Value
        End Set
    End Property


#Region "Methods and Properties which are compatible with a c1 combo"

	''' <summary>
	''' Initialization turns off mcbo events until EndInit, sharing the switch used by BulkUpdate.
	''' </summary>
	Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
		mcbo.EventManager.AllEventsEnabled = False
	End Sub

	Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
		mcbo.EventManager.AllEventsEnabled = True
	End Sub

	''' <summary>
	''' mbProcessing is set while the tables, the item collection and the selection are emptied, so
	''' TextBoxTextChanged leaves the label alone. The label is then cleared explicitly.
	''' </summary>
	Public Sub Clear()
		Me.mbProcessing = True
		mDataChild.Clear()
		mData.Clear()
		mItemColl.Clear()
		mcboData.Clear()
		miListIndex = -1
		mcbo.SelectedRow = Nothing
		mcbo.Text = String.Empty
		Me.mbProcessing = False
		Me.lblNoInput.Text = String.Empty
	End Sub

	Public Sub Focus()
		AsCombo.Focus()
	End Sub

	''' <summary>
	''' This default indexed property reads and writes ItemData on the ListItems entry at that row.
	''' </summary>
	<BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Default Public Property ItemData(ByVal row As Integer) As Object
		Get
			Return Me.ListItems(row).ItemData
		End Get
		Set(ByVal Value As Object)
			Me.ListItems(row).ItemData = Value
		End Set
	End Property

	Public Property RowTagVariant(ByVal row As Integer) As Object
		Get
			Return Me.ListItems(row).TagVariant
		End Get
		Set(ByVal Value As Object)
			Me.ListItems(row).TagVariant = Value
		End Set
	End Property

	<BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public Property TagVariant() As Object
		Get
			Return moTagVariant
		End Get
		Set(ByVal Value As Object)
			moTagVariant = Value
		End Set
	End Property

	<BrowsableAttribute(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public Property TopIndex() As Integer
		Get

			Return 0

		End Get
		Set(ByVal Value As Integer)

		End Set
	End Property

	Public Sub Refill()

	End Sub
	''' <summary>
	''' This delegates to ListItems.NewIndex.
	''' </summary>
	Public ReadOnly Property NewIndex() As Integer
		Get
			Return ListItems.NewIndex()
		End Get
	End Property

	''' <summary>
	''' CheckUncheck all the checkboxes of the MITAREXComboEx depending on the value of the passed argument.
	''' </summary>
	''' <param name="selectCheckbox">If the value is true, then it will check all checkboxes. Else, all checkboxes will be unchecked.</param>
	''' <remarks></remarks>
	Public Sub CheckUnCheckAllCheckBoxesOfComboEx(selectCheckbox As Boolean)
		' The CheckBox cell of each row enumerated from mgrid.Rows is set to the argument. Any
		' exception is swallowed, so a failure partway through leaves the earlier rows already
		' changed.
		Try
			Dim rowenum As RowEnumerator = Me.mgrid.Rows.GetEnumerator
			While (rowenum.MoveNext())
				DirectCast(rowenum.Current, UltraGridRow).Cells("CheckBox").Value = selectCheckbox
			End While
		Catch exc As Exception
		End Try
	End Sub

#End Region


End Class
