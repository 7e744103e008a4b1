Imports GalraNo.Epm.Components.UI.Perspective
Imports System.Data.DataTable
Imports Infragistics.Win.UltraWinGrid

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements System.ComponentModel.ISupportInitialize

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Created in the stopped state. Once enabled, it ticks every 200 ms.
    ''' </summary>
    Friend WithEvents tmrDropDown As System.Windows.Forms.Timer
    ''' <summary>
    ''' Starts hidden. It is added to Controls before mgrid and mcbo, so it sits on top of them in
    ''' the z-order and covers part of the combo's edit area when shown.
    ''' </summary>
    Friend WithEvents lblNoInput As System.Windows.Forms.Label
    ''' <summary>
    ''' Created with the components container, so Dispose releases it through components.Dispose. It
    ''' is attached to mgrid only, not to mcbo.
    ''' </summary>
    Friend WithEvents mnuRightClick As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Added to mnuRightClick before mnuUnCheckAll, so Select All is the first entry in the menu.
    ''' </summary>
    Friend WithEvents mnuCheckAll As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The second and last item in mnuRightClick, shown as Deselect All.
    ''' </summary>
    Friend WithEvents mnuUnCheckAll As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Also owned by the components container. No tooltip text is assigned during initialization.
    ''' </summary>
    Friend WithEvents mcboToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Docked to fill at the same 244x21 size as the control itself, with TabIndex 0. It takes the
    ''' whole visible area and receives focus before mgrid.
    ''' </summary>
    Private WithEvents _
        mcbo As Infragistics.Win.UltraWinGrid.UltraCombo

    ''' <summary>
    ''' Starts hidden and sits outside the control's 244x21 bounds. It owns the right-click menu, so
    ''' Select All and Deselect All act on the grid, not on mcbo.
    ''' </summary>
    Private WithEvents mgrid As Infragistics.Win.UltraWinGrid.UltraGrid

    Private mDataChild As DataTable
    Private mData As DataTable
    Private mcboData As DataTable

    Private mDS As DataSet

    Private moTagVariant As Object

    Public mbLoading As Boolean
    Private mbAddSelected As Boolean

    ' Column indexes for mDataChild.

    ' Column indexes for mData and mcboData.

    ' Column indexes for mcbo

    Private moCreationFilter As NGCreationFilter
    Private mshtPrevSelIndex As Integer  ' use this instead of mcbo.SelectedIndex
    Private mbCalledFromTasking As Boolean
    Public mbImage As Boolean

    Private mbSorted As Boolean


#Region "MOVED EVENTS FROM OLD COMBO TO NEW COMBO (TALBETRACombo)"

#Region "MOVED EVENT LIST FROM TALBETRACombo TO MITAREXComboEx"

    ' When the dropdown is closed by a 'CloseUP Event, the mouse click even which triggered it
    ' is also propagating to the parent form - closing that too. We are going to set a small buffer before that happens
    ' so that if a mouseclick activates the close up event, it does not also trigger the form close

#End Region
#End Region
#Region "Private Properties"

    Private mfrmGrid As Form
    Private mfrmPanel As Panel
    ' user to force re-draw of the combo
    Private mouseCDetector As TALBETRAMouseClick
    ' sets if the list appear with left indentation

    ' mhtSelectedRows is a list of the selected values.
    Private mrowLastSelectedWithoutShiftKey As UltraGridRow
    ' used for the multi-select implementation.
    ' Next two are used to track the state of the Grid.
    ' Set to True when doing TextChanged().
    ' Set to True when processing OnKeys(). Allows to avoid re-entering that code.
    ' Set to True when we are in a state of auto KeySearch.
    ' Rectangle to help with drawing text in cells using owner draw.

#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components holds only mnuRightClick, tmrDropDown and mcboToolTip. mcbo, mgrid and
        ' lblNoInput are added to Controls instead and are not released by this call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The pop-up form and panel are not in components, so they are disposed here. Clearing the
        ' fields makes a second Dispose call skip them.
        If disposing AndAlso mfrmGrid IsNot Nothing Then
            mfrmGrid.Dispose()
            mfrmGrid = Nothing
        End If

        ' Checked on its own rather than together with mfrmGrid, so either field may be Nothing
        ' without the other being skipped.
        If disposing AndAlso mfrmPanel IsNot Nothing Then
            mfrmPanel.Dispose()
            mfrmPanel = Nothing
        End If

        ' The detector cleanup only happens on an explicit dispose. A call with disposing set to
        ' False leaves the detector and its handler untouched.
        If (disposing) Then
            ' Nothing when the detector was never created or was already released by an earlier
            ' Dispose call.
            If (mouseCDetector IsNot Nothing) Then
                ' Detach the handler before disposing the detector so its click event can no
                ' longer call into this control.
                RemoveHandler mouseCDetector.MouseLButtonClick, AddressOf MouseCDetector_MouseLeftButtonClick
                mouseCDetector.Dispose()
                mouseCDetector = Nothing
            End If
        End If

        ' Runs even when disposing is False, so the base class always gets to release its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.mcbo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.mgrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDropDown = New System.Windows.Forms.Timer(Me.components)
        Me.lblNoInput = New System.Windows.Forms.Label()
        Me.mcboToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.mcbo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mgrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuRightClick.SuspendLayout()
        Me.SuspendLayout()
        '
        'mcbo
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.ForeColorDisabled = System.Drawing.Color.Black
        Appearance1.TextHAlignAsString = "Left"
        Me.mcbo.Appearance = Appearance1
        Me.mcbo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        '
        'mcbo.DisplayLayout
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.mcbo.DisplayLayout.Appearance = Appearance2
        Me.mcbo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.mcbo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.mcbo.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance37.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mcbo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance37
        Me.mcbo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mcbo.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.mcbo.DisplayLayout.MaxColScrollRegions = 1
        Me.mcbo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mcbo.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.mcbo.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.mcbo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.mcbo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.mcbo.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.mcbo.DisplayLayout.Override.CellAppearance = Appearance8
        Me.mcbo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.mcbo.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance11.TextHAlignAsString = "Left"
        Me.mcbo.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.mcbo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.mcbo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance10.BackColor = System.Drawing.SystemColors.Highlight
        Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.mcbo.DisplayLayout.Override.HotTrackCellAppearance = Appearance10
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.mcbo.DisplayLayout.Override.RowAppearance = Appearance12
        Me.mcbo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.mcbo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.mcbo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.mcbo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.mcbo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.mcbo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
        Me.mcbo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mcbo.EditAreaDisplayStyle = Infragistics.Win.UltraWinGrid.EditAreaDisplayStyle.TextOnly
        Me.mcbo.Font = New System.Drawing.Font("MS Reference Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbo.Location = New System.Drawing.Point(0, 0)
        Me.mcbo.Name = "mcbo"
        Me.mcbo.Size = New System.Drawing.Size(244, 21)
        Me.mcbo.TabIndex = 0
        Me.mcbo.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'mgrid
        '
        Me.mgrid.ContextMenuStrip = Me.mnuRightClick
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.mgrid.DisplayLayout.Appearance = Appearance25
        Me.mgrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.mgrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.mgrid.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mgrid.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.mgrid.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mgrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.mgrid.DisplayLayout.MaxColScrollRegions = 1
        Me.mgrid.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mgrid.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.mgrid.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.mgrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
        Me.mgrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.mgrid.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.mgrid.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.mgrid.DisplayLayout.Override.CellAppearance = Appearance32
        Me.mgrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.mgrid.DisplayLayout.Override.CellPadding = 0
        Me.mgrid.DisplayLayout.Override.GroupByColumnsHidden = Infragistics.Win.DefaultableBoolean.[True]
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.mgrid.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance35.TextHAlignAsString = "Left"
        Me.mgrid.DisplayLayout.Override.HeaderAppearance = Appearance35
        Me.mgrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.mgrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Me.mgrid.DisplayLayout.Override.RowAppearance = Appearance36
        Me.mgrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance34.BackColor = System.Drawing.SystemColors.ControlLight
        Me.mgrid.DisplayLayout.Override.TemplateAddRowAppearance = Appearance34
        Me.mgrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.mgrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.mgrid.Location = New System.Drawing.Point(3, 28)
        Me.mgrid.Name = "mgrid"
        Me.mgrid.Size = New System.Drawing.Size(210, 99)
        Me.mgrid.TabIndex = 1
        Me.mgrid.Text = "UltraGrid1"
        Me.mgrid.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.mgrid.Visible = False
        '
        'mnuRightClick
        '
        Me.mnuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckAll, Me.mnuUnCheckAll})
        Me.mnuRightClick.Name = "ContextMenuStrip1"
        Me.mnuRightClick.Size = New System.Drawing.Size(146, 48)
        '
        'mnuCheckAll
        '
        Me.mnuCheckAll.Name = "mnuCheckAll"
        Me.mnuCheckAll.Size = New System.Drawing.Size(145, 22)
        Me.mnuCheckAll.Text = "Select All"
        '
        'mnuUnCheckAll
        '
        Me.mnuUnCheckAll.Name = "mnuUnCheckAll"
        Me.mnuUnCheckAll.Size = New System.Drawing.Size(145, 22)
        Me.mnuUnCheckAll.Text = "Deselect All"
        '
        'tmrDropDown
        '
        Me.tmrDropDown.Interval = 200
        '
        'lblNoInput
        '
        Me.lblNoInput.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNoInput.Location = New System.Drawing.Point(64, 6)
        Me.lblNoInput.Name = "lblNoInput"
        Me.lblNoInput.Size = New System.Drawing.Size(130, 17)
        Me.lblNoInput.TabIndex = 2
        Me.lblNoInput.Visible = False
        '
        'MITAREXComboEx
        '
        Me.Controls.Add(Me.lblNoInput)
        Me.Controls.Add(Me.mgrid)
        Me.Controls.Add(Me.mcbo)
        Me.Name = "MITAREXComboEx"
        Me.Size = New System.Drawing.Size(244, 21)
        CType(Me.mcbo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mgrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuRightClick.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
