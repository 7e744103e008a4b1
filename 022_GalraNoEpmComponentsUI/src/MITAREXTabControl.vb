' Wraps an UltraTabControl (mTabControl) so that it can be used like a WinForms TabControl whose
' pages are MITAREXTabPage controls. A page added through TabPages or Controls goes into the base
' Controls collection, which raises ControlAdded. The ControlAdded handler creates one UltraTab
' per page. Outside the designer it also detaches the page and records it in mhshTabPages under
' that tab's UltraTabPageControl. From then on only the page of the selected tab sits inside its
' tab. SelectedTabChanging docks the incoming page and moves the outgoing one off-screen, and
' SelectedTabChanged raises Switch, using a queue shared by all instances. EndInit must run after
' the pages are added to resize the tab pages and place each page, while timers move focus after
' entry and after a switch.
#Region " Imports "

Option Explicit On

Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTabs
Imports Infragistics.Win

#End Region

<System.ComponentModel.Designer(GetType(MITAREXTabControlDesigner))> _
Partial Public Class MITAREXTabControl
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' InitializeComponent must run before mTabControl is touched. Adding mTabControl to the base
    ''' collection raises ControlAdded, but the handler ignores anything that is not a
    ''' MITAREXTabPage.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Set before InitializeComponent so that any handler that runs during initialisation
        ' already knows whether the process is devenv. ControlAdded, CurrTab, EndInit, the
        ' selection handlers and Enter all branch on this flag.
        mbInDesigner = Diagnostics.Process.GetCurrentProcess.ProcessName.Equals("devenv")
        InitializeComponent()
        Me.InternalControls.Add(mTabControl)


        ' These layout values match what TabsPerPage reapplies when MultiRow is off and FlatMode
        ' is false, so both paths lead to the same look.
        AsTab.MaxVisibleTabRows = 9
        AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
        AsTab.ViewStyle = CType(2, Infragistics.Win.UltraWinTabControl.ViewStyle)
        AsTab.Style = CType(1, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)

        ' Colours any tabs that already exist. ControlAdded calls this again for each page added
        ' later.
        SetTabColors()

        'The current MITAREXTabControl object is passed to the filter, which uses it to access the tabs.
        AsTab.NavigationStyle = CType(2, Infragistics.Win.UltraWinTabControl.NavigationStyle)
        ' The filter keeps a reference to this control so that it can read MultiRow each time the
        ' tab elements are rebuilt.
        Me.mTabControl.CreationFilter = New NGCreationFilter(Me)

        ' Together with the TabStopChanged handler, which forces TabStop back to True, this lets
        ' the control take focus, so that Enter fires and starts the focus timer.
        Me.TabStop = True
        Me.SetStyle(ControlStyles.Selectable, True)

    End Sub

#Region " Properties "

    ''' <summary>
    ''' Any ImageList assigned here is discarded and reads return Nothing. The property is hidden
    ''' from the designer, so no value is ever serialized for it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public Overloads Property ImageList() As System.Windows.Forms.ImageList
        Get
            Return Nothing
        End Get
        Set(ByVal Value As System.Windows.Forms.ImageList)
        End Set
    End Property

    ''' <summary>
    ''' The value is only stored in miAlign. Tab placement is driven by Alignment instead.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public Property Align() As Integer
        Get
            Return miAlign
        End Get
        Set(ByVal Value As Integer)
            miAlign = Value
        End Set
    End Property

#Region " ShowTabButton "


    ''' <summary>
    ''' Setting True switches to a layout with one tab per row. Setting False only hides the tab
    ''' list button and leaves any layout that an earlier True applied. Both branches hide the list
    ''' button.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public Property ShowTabButton() As Boolean
        Get
            Return mbShowTabButton
        End Get
        Set(ByVal Value As Boolean)
            mbShowTabButton = Value

            AsTab.TabButtonStyle = UIElementButtonStyle.Default
            If Value Then
                AsTab.ShowTabListButton = DefaultableBoolean.False
                AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                AsTab.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                AsTab.TabsPerRow = 1

            Else
                AsTab.ShowTabListButton = DefaultableBoolean.False
            End If
        End Set
    End Property

#End Region 'ShowTabButton

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
      System.ComponentModel.Browsable(False)> _
     Public Property ItemSize() As Drawing.Size
        Get

        End Get
        Set(ByVal Value As Drawing.Size)

        End Set
    End Property


    ''' <summary>
    ''' Only False has an effect, which is to restore the constructor's layout style. The getter has
    ''' no body, so it reads as False.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public Property MultiLine() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
            End If
        End Set
    End Property

#End Region 'Properties

    ''' <summary>
    ''' The coordinates are hit-tested against mTabControl, and a point that is not over a tab
    ''' leaves the selection alone. The change goes through CurrTab, so hidden tabs stay unselected
    ''' and the designer-only clearing still runs.
    ''' </summary>
    Public Sub SetTabForPos(ByVal x As Integer, ByVal y As Integer)
        Dim o As UltraTab = mTabControl.TabFromPoint(New System.Drawing.Point(x, y))
        If o IsNot Nothing Then
            Me.CurrTab = o.Index
        End If
    End Sub

    Private mbInDesigner As Boolean = False
    Private miAlign As Integer
    Private mbShowTabButton As Boolean

#Region "Als UltraTabControl"

    ''' <summary>
    ''' Returns the same object as mTabControl, and both names are used for it throughout this
    ''' class.
    ''' </summary>
    Private ReadOnly Property AsTab() As Infragistics.Win.UltraWinTabControl.UltraTabControl
        Get
            Return Me.mTabControl
        End Get
    End Property

#Region " FlatMode "


    Private mfntOrig As System.Drawing.Font

    Private mbFlatMode As Boolean = False

    ''' <summary>
    ''' Works one way only: setting False records the flag but keeps the styles that True applied.
    ''' While the flag is True, SetTabColors, SetViewStyle and the non-multirow branch of
    ''' TabsPerPage skip their styling.
    ''' </summary>
    Public Property FlatMode() As Boolean
        Get
            Return mbFlatMode
        End Get
        Set(ByVal Value As Boolean)
            mbFlatMode = Value
            If Value Then
                AsTab.ViewStyle = CType(3, Infragistics.Win.UltraWinTabControl.ViewStyle)
                AsTab.Style = CType(0, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                mTabControl.Style = CType(5, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                mTabControl.TabButtonStyle = CType(5, UIElementButtonStyle)
                mTabControl.UseAppStyling = False
                mTabControl.UseFlatMode = DefaultableBoolean.True
            End If

        End Set
    End Property

#End Region 'FlatMode

    ''' <summary>
    ''' Because this property is declared Shadows, it runs only when called through a
    ''' MITAREXTabControl reference. A Nothing value fails at Value.Name.
    ''' </summary>
    Public Shadows Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
            ' ControlAdded copies Me.Font into each new tab. Tabs created before this setter runs
            ' keep their own FontData, while the control-level appearance set here covers the
            ' rest.
            AsTab.Font = Value
            With AsTab.Appearance.FontData
                .Name = Value.Name
                .SizeInPoints = Value.SizeInPoints
            End With

        End Set
    End Property

    Private malignment As System.Windows.Forms.TabAlignment = System.Windows.Forms.TabAlignment.Top

    ''' <summary>
    ''' Top, Left and Right map to their own orientations, and Bottom falls through to Case Else.
    ''' Only Right changes sizing, setting a minimum width of 40 and a height of 22. Choosing a
    ''' different alignment later does not undo those sizes.
    ''' </summary>
    Public Property Alignment() As System.Windows.Forms.TabAlignment
        Get
            Return malignment
        End Get
        Set(ByVal Value As System.Windows.Forms.TabAlignment)
            malignment = Value
            Select Case Value
                Case System.Windows.Forms.TabAlignment.Top
                    AsTab.TabOrientation = TabOrientation.TopLeft
                Case System.Windows.Forms.TabAlignment.Left
                    AsTab.TabOrientation = TabOrientation.LeftTop
                Case System.Windows.Forms.TabAlignment.Right
                    AsTab.TabOrientation = TabOrientation.RightTop

                    ' When the control becomes visible with Right alignment,
                    ' MITAREXTabControl_VisibleChanged sets the height to 20.
                    AsTab.MinTabWidth = 40
                    AsTab.TabSize = New System.Drawing.Size(0, 22)
                Case Else
                    AsTab.TabOrientation = TabOrientation.BottomLeft
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Called only from SetMultiRowView. When FlatMode is on it changes nothing, so the flat
    ''' styling survives.
    ''' </summary>
    Private Sub SetViewStyle()
        If FlatMode = False Then
            AsTab.ViewStyle = CType(2, Infragistics.Win.UltraWinTabControl.ViewStyle)
            AsTab.MultiRowSelectionStyle = CType(1, Infragistics.Win.UltraWinTabs.MultiRowSelectionStyle)

            SetTabColors()

        End If
    End Sub

    ''' <summary>
    ''' The list-button appearance is reassigned inside the loop and takes the colours of the last
    ''' tab. Every tab gets identical colours, so the result is the same. With no tabs, the list
    ''' button settings are left untouched.
    ''' </summary>
    Private Sub SetTabColors()
        If FlatMode = False Then
            Dim iTab As Infragistics.Win.UltraWinTabControl.UltraTab
            With AsTab
                For Each iTab In .Tabs
                    iTab.Appearance.BackColor = SystemColors.Control
                    iTab.Appearance.BackColor2 = SystemColors.Control

                    iTab.Appearance.BorderColor = Color.Black

                    AsTab.TabListButtonAppearance.BackColor = iTab.Appearance.BackColor

                    AsTab.TabListButtonAppearance.BackColor2 = iTab.Appearance.BackColor2

                    AsTab.ShowTabListButton = DefaultableBoolean.False
                Next

            End With

        End If

    End Sub

    ''' <summary>
    ''' False from BeginInit until EndInit finishes, and exposed through CanSize.
    ''' </summary>
    Private mbCanSize As Boolean = False

#Region "Begin Init"
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        Me.mbCanSize = False
    End Sub
#End Region

#Region "End Init"
    ''' <summary>
    ''' On Error Resume Next skips any failing statement and carries on. A single bad page therefore
    ''' cannot stop the remaining pages from being sized and placed.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        On Error Resume Next
        Me.ResumeLayout()

        If Me.AsTab.Tabs.Count > 0 Then
            ' Height taken up by the tab rows, computed from the last tab's row number. For
            ' example, RowNumber 2 with TabSize.Height 22 and TabPadding.Height 3 gives i = 2 * 25
            ' = 50. Each page then loses 56 in height and 4 in width.
            Dim x As Integer = Me.AsTab.Tabs(Me.AsTab.Tabs.Count - 1).RowNumber
            Dim i As Integer = x * (Me.AsTab.TabSize.Height + Me.AsTab.TabPadding.Height)
            Dim iTabPage As UltraTabPageControl
            Dim iTab As UltraTab

            ' For tabs along the top or bottom, the rows take height away from the pages. For left
            ' or right tabs they affect width instead: it grows in the designer and shrinks at run
            ' time.
            If mTabControl.TabOrientation = TabOrientation.TopLeft OrElse mTabControl.TabOrientation = TabOrientation.TopRight OrElse mTabControl.TabOrientation = TabOrientation.BottomLeft OrElse mTabControl.TabOrientation = TabOrientation.BottomRight Then
                For Each iTab In Me.AsTab.Tabs
                    iTab.TabPage.Height -= i
                    iTab.TabPage.Height -= 6

                    iTab.TabPage.Width -= 4
                Next
            Else

                If mbInDesigner Then

                    For Each iTab In Me.AsTab.Tabs
                        iTab.TabPage.Width += i
                        iTab.TabPage.Width += 6

                        iTab.TabPage.Height += 4
                    Next
                Else
                    For Each iTab In Me.AsTab.Tabs
                        iTab.TabPage.Width -= i
                        iTab.TabPage.Width -= 6

                        iTab.TabPage.Height -= 4
                    Next

                End If
            End If

            Dim iTabPage2 As UltraTabPageControl
            Dim iPanel As System.Windows.Forms.Control

            ' Outside the designer, ControlAdded fills mhshTabPages with one entry per tab,
            ' mapping its UltraTabPageControl to the detached MITAREXTabPage.
            For Each iTabPage2 In mhshTabPages.Keys
                iPanel = CType(mhshTabPages(iTabPage2), System.Windows.Forms.Control)

                iPanel.SuspendLayout()

                iPanel.Dock = System.Windows.Forms.DockStyle.None
                iPanel.Size = iTabPage2.Size
                If mbInDesigner Then
                    Me.TopLevelControl.Controls.Add(iPanel)
                End If

                ' Only the active tab's page is parented, docked and has its layout resumed. The
                ' others stay unparented at Left -9999 with layout still suspended, until
                ' SelectedTabChanging docks them and calls ResumeLayout.
                If mbInDesigner OrElse (AsTab.ActiveTab IsNot Nothing AndAlso AsTab.ActiveTab.TabPage.Equals(iTabPage2) = True) Then
                    iTabPage2.Controls.Add(iPanel)
                    iPanel.Dock = System.Windows.Forms.DockStyle.Fill
                    iPanel.ResumeLayout()
                Else
                    iPanel.Left = -9999
                End If
            Next
        End If

        mbCanSize = True

    End Sub
#End Region

#End Region 'als Tabcontrol

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
      System.ComponentModel.Browsable(False)> _
    Public Property TabVisible(ByVal iTab As Integer) As Boolean
        Set(ByVal bVisible As Boolean)
            ' The index goes straight into Tabs, so an index outside 0 to TabCount - 1 throws.
            AsTab.Tabs(iTab).Visible = bVisible
        End Set

        Get
            Return AsTab.Tabs(iTab).Visible
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
  Public WriteOnly Property TabEnabled(ByVal iTab As Integer) As Boolean
        Set(ByVal bEnabled As Boolean)
            AsTab.Tabs(iTab).Enabled = bEnabled
        End Set

    End Property

    ''' <summary>
    ''' Default property, so tc(i) reads it. It reads True for every index, and the setter keeps
    ''' nothing. TabEnabled is what actually changes UltraTab.Enabled.
    ''' </summary>
    Default Public Property IsTabEnabled(ByVal iTab As Integer) As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public WriteOnly Property TabCaption(ByVal iTab As Integer) As String
        Set(ByVal sCaption As String)
            ' Changes only the UltraTab caption, not the page's own Text. The Text getter of this
            ' class reads these captions back.
            AsTab.Tabs(iTab).Text = sCaption            'NOTE: .Caption in use by Control
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
 System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TabCount() As Integer
        Get
            Return AsTab.Tabs.Count
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
System.ComponentModel.Browsable(False)> _
    Public Property UseVisualStyleBackColor() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property


    ''' <summary>
    ''' The getter returns -1 when nothing is selected, and the setter ignores its value. Selection
    ''' is changed through CurrTab.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
System.ComponentModel.Browsable(False)> _
    Public Property SelectedIndex() As Integer
        Get
            If Not AsTab.SelectedTab Is Nothing Then
                Return AsTab.SelectedTab.Index
            Else
                Return -1
            End If

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property


    ''' <summary>
    ''' Controls and TabPages both return this same list. Its index i stays paired with Tabs(i) only
    ''' while every change goes through the Add and RemoveAt overloads below.
    ''' </summary>
    Private mcollTP As New MITAREXTabPageColl(Me)

    ''' <summary>
    ''' The Overloads Add and RemoveAt apply only when called through this type. Insert, AddRange,
    ''' Remove, or Add through a List(Of MITAREXTabPage) reference change the list without creating
    ''' or removing tabs.
    ''' </summary>
    <Serializable()> _
    Public Class MITAREXTabPageColl
        Inherits System.Collections.Generic.List(Of MITAREXTabPage)

        Sub New(ByVal tc As MITAREXTabControl)
            MyBase.New()
            mtc = tc
        End Sub

        ''' <summary>
        ''' Owning control. Add uses it to reach the base Controls collection and the UltraTab list.
        ''' </summary>
        Public mtc As MITAREXTabControl

        ''' <summary>
        ''' Adding to InternalControls first raises ControlAdded, which creates the tab, before the
        ''' page is in this list and before TCParent is set. List position and tab index stay
        ''' aligned only because both are appended in the same order. Controls that are not
        ''' MITAREXTabPage are silently ignored.
        ''' </summary>
        Public Overloads Sub Add(ByVal tp As Control)
            If TypeOf (tp) Is MITAREXTabPage Then
                Dim iTabCount As Integer = mtc.mTabControl.Tabs.Count
                mtc.InternalControls.Add(tp)

                ' ControlAdded swallows its own exceptions, so an unchanged tab count is the only
                ' sign that no tab was created. In that case the control is removed again and
                ' never enters the list.
                If mtc.mTabControl.Tabs.Count > iTabCount Then
                    MyBase.Add(DirectCast(tp, MITAREXTabPage))
                    DirectCast(tp, MITAREXTabPage).TCParent = mtc
                Else
                    mtc.InternalControls.Remove(tp)
                End If
            End If
        End Sub

        ''' <summary>
        ''' TypeOf Nothing Is MITAREXTabPage evaluates to False, so passing Nothing does nothing.
        ''' Any other argument takes the same path as the Control overload.
        ''' </summary>
        Public Overloads Sub Add(ByVal tp As MITAREXTabPage)
            If TypeOf (tp) Is MITAREXTabPage Then
                Dim iTabCount As Integer = mtc.mTabControl.Tabs.Count
                mtc.InternalControls.Add(tp)

                If mtc.mTabControl.Tabs.Count > iTabCount Then
                    MyBase.Add(tp)
                    tp.TCParent = mtc
                Else
                    mtc.InternalControls.Remove(tp)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Removes the tab first and then the list item at the same index, which relies on both
        ''' being in the same order. Any mhshTabPages entry for the removed tab's page stays in
        ''' place.
        ''' </summary>
        Public Overloads Sub RemoveAt(ByVal iTab As Integer)
            mtc.mTabControl.Tabs.RemoveAt(iTab)
            MyBase.RemoveAt(iTab)
        End Sub

    End Class


    ''' <summary>
    ''' The real child collection of the base control. Controls is shadowed below to return the page
    ''' list, so code in this class reaches base children through this property.
    ''' </summary>
    Protected ReadOnly Property InternalControls() As System.Windows.Forms.Control.ControlCollection
        Get
            Return MyBase.Controls
        End Get
    End Property

    ''' <summary>
    ''' Callers that hold this object as a plain Control still get the base Controls collection, not
    ''' this page list.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property Controls() As MITAREXTabPageColl
        Get
            Return mcollTP
        End Get
    End Property

    ''' <summary>
    ''' Content serialization makes the designer write the contents of this list into generated
    ''' code, one page at a time. Controls is hidden, so pages are written only once.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TabPages() As MITAREXTabPageColl
        Get
            Return mcollTP
        End Get
    End Property


    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
   System.ComponentModel.BrowsableAttribute(False)> _
    Public Shadows Property Text() As String
        Get
            ' Joins all tab captions with a pipe. Tabs captioned A, B and C give "A|B|C", and no
            ' tabs give an empty string.
            Dim iTab As Infragistics.Win.UltraWinTabControl.UltraTab
            mstrTabControlText = System.String.Empty

            With AsTab
                For Each iTab In .Tabs
                    If mstrTabControlText.Length > 0 Then
                        mstrTabControlText += "|"
                    End If
                    mstrTabControlText += iTab.Text
                Next

            End With

            Return mstrTabControlText
        End Get
        Set(ByVal Value As String)
            mstrTabControlText = Value

            ' Each tab stays visible only if its caption exactly matches, including case, one of
            ' the pipe-separated parts. "A|C" hides B. An empty string hides every tab except
            ' those with an empty caption.
            Dim sCaptions() As String = Value.Split("|"c)
            Dim iTab As Infragistics.Win.UltraWinTabControl.UltraTab

            With AsTab
                For Each iTab In .Tabs
                    iTab.Visible = System.Array.IndexOf(sCaptions, iTab.Text) > -1
                    iTab = Nothing
                Next
            End With

        End Set
    End Property

    Private mstrTabControlText As String

    Private miTabsPerPage As Integer = 3
    Private mbMultiRow As Boolean = False

    ''' <summary>
    ''' The value is stored even when it is zero or negative. In that case only the layout style
    ''' changes, and TabsPerRow keeps its previous value.
    ''' </summary>
    Public Property TabsPerPage() As Integer
        Get
            Return miTabsPerPage
        End Get
        Set(ByVal Value As Integer)
            miTabsPerPage = Value
            If Value > 0 Then
                If Value > 0 Then
                    miTabsPerPage = Value
                    AsTab.TabsPerRow = Value
                End If

                ' With MultiRow on, TabsPerPage sets the minimum tab width through
                ' SetMultiRowView.
                If MultiRow Then
                    SetMultiRowView()
                Else

                    If Not FlatMode Then
                        ' Replaces the TabsPerRow set just above with the page count. For example,
                        ' TabsPerPage 3 with 5 pages, not multirow and not flat, gives TabsPerRow
                        ' 5.
                        If Me.TabPages.Count <> 0 Then
                            AsTab.TabsPerRow = Me.TabPages.Count
                        End If
                        AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                        AsTab.ViewStyle = CType(2, Infragistics.Win.UltraWinTabControl.ViewStyle)
                        AsTab.Style = CType(1, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                        SetTabColors()
                    End If


                End If
            Else
                AsTab.TabLayoutStyle = CType(3, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
            End If

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property SizeMode() As System.Windows.Forms.TabSizeMode
        Get

        End Get
        Set(ByVal Value As System.Windows.Forms.TabSizeMode)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
      System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NumTabs() As Integer
        Get
            Return AsTab.Tabs.Count
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the inner control. SetMultiRowView and Alignment Right overwrite
    ''' this value.
    ''' </summary>
    Public Property MinTabWidth() As Integer

        Get
            Return AsTab.MinTabWidth
        End Get
        Set(ByVal Value As Integer)
            AsTab.MinTabWidth = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting False only clears the flag, so the multirow layout stays. The creation filter reads
    ''' the flag on every element rebuild.
    ''' </summary>
    Public Property MultiRow() As Boolean
        Get
            Return mbMultiRow
        End Get
        Set(ByVal Value As Boolean)
            mbMultiRow = Value
            If Value Then
                SetMultiRowView()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Acts only when tabs are at TopLeft, which is what Alignment Top gives. Setting MultiRow
    ''' while Alignment is something else records the flag without changing the layout, and a later
    ''' change to Alignment does not apply it.
    ''' </summary>
    Private Sub SetMultiRowView()
        If AsTab.TabOrientation = TabOrientation.TopLeft Then
            SetViewStyle()

            AsTab.TabLayoutStyle = CType(9, Infragistics.Win.UltraWinTabs.TabLayoutStyle)

            AsTab.MaxVisibleTabRows = 9

            If TabsPerPage > 0 Then
                ' Splits the control width evenly. For example, Width 600 with TabsPerPage 3 sets
                ' MinTabWidth to 200, and 601 / 3 = 200.33 also rounds to 200.
                Dim miTabWidth As Integer = CType(AsTab.Width / TabsPerPage, Integer)
                AsTab.MinTabWidth = miTabWidth
            End If
            AsTab.TabHeaderAreaAppearance.BorderColor = Color.Black

        End If
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.Browsable(False)> _
   Public Property TabHeight() As Integer
        Get
            Return AsTab.TabSize.Height
        End Get
        Set(ByVal Value As Integer)
            ' Keeps the current width and replaces only the height.
            AsTab.TabSize = New System.Drawing.Size(AsTab.TabSize.Width, Value)
        End Set
    End Property

    ''' <summary>
    ''' Values 0 to 5 pass through unchanged, and 6 to 9 all become 5. Any other value is ignored.
    ''' </summary>
    Public WriteOnly Property TabLayoutStyle() As Integer
        Set(ByVal Value As Integer)
            Select Case Value
                Case 1
                    AsTab.TabLayoutStyle = CType(1, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 0
                    AsTab.TabLayoutStyle = CType(0, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 2
                    AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 3
                    AsTab.TabLayoutStyle = CType(3, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 4
                    AsTab.TabLayoutStyle = CType(4, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 5
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 6
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 7
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 8
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 9
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when no tab is selected. If the selected tab reports a negative index, the first
    ''' tab is selected before the index is read again.
    ''' </summary>
    Public Property CurrTab() As Integer
        Get
            If AsTab.SelectedTab Is Nothing Then
                Return -1
            Else
                If AsTab.SelectedTab.Index < 0 Then
                    If AsTab.Tabs.Count > 0 Then
                        AsTab.Tabs(0).Selected = True
                    End If

                End If

                If Not AsTab.SelectedTab Is Nothing Then
                    Return AsTab.SelectedTab.Index
                Else
                    Return -1
                End If

            End If
        End Get

        Set(ByVal Value As Integer)
            ' Indexes outside 0 to Tabs.Count - 1 are ignored, and so are hidden tabs.
            If Value > -1 AndAlso AsTab.Tabs.Count > Value Then
                If Me.mbInDesigner Then
                    'anything that's going to be in a panel needs to be moved out now because
                    'we have a problem in the designer of controls disappearing if a tabcontrol is clicked.
                    Dim iTab As UltraTab
                    ' Designer only: every tab page is emptied before the selection changes.
                    ' SelectedTabChanged then parents the needed page again when it finds the tab
                    ' page empty.
                    For Each iTab In AsTab.Tabs
                        If iTab.TabPage IsNot Nothing Then
                            iTab.TabPage.Controls.Clear()
                            iTab = Nothing
                        End If
                    Next
                End If

                If AsTab.Tabs(Value) IsNot Nothing Then
                    If AsTab.Tabs(Value).Visible = True Then
                        AsTab.Tabs(Value).Selected = True
                    End If
                End If

            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
      System.ComponentModel.Browsable(False)> _
    Public Property FirstTab() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property


    ''' <summary>
    ''' Holds run-time entries only, mapping an UltraTabPageControl to the MITAREXTabPage that
    ''' belongs in it. SelectedTabChanging and EndInit read it to move pages in and out of their
    ''' tabs.
    ''' </summary>
    Private mhshTabPages As New System.Collections.Hashtable
    ''' <summary>
    ''' Index of the tab that was selected before the current change. It stays -1 until the first
    ''' selection event has been seen.
    ''' </summary>
    Private miLastTab As Integer = -1
    Public Property TabPicture(ByVal iTab As Integer) As System.Drawing.Image
        Get
            ' Passes through the image of the indexed tab's appearance, and an invalid index
            ' throws.
            Return CType(AsTab.Tabs(iTab).Appearance.Image, Drawing.Image)
        End Get
        Set(ByVal Value As System.Drawing.Image)
            AsTab.Tabs(iTab).Appearance.Image = Value
        End Set
    End Property


    Public Event MouseMoveEvent As System.EventHandler
    Public Event ClickEvent As System.EventHandler

    Public Event SelectedIndexChanged As System.EventHandler
    ''' <summary>
    ''' Raised from SelectedTabChanged with the new and old tab indexes, or from the queue timer
    ''' with the arguments stored in the queued entry.
    ''' </summary>
    Public Event Switch As TabSwitchDel
    Private miTabWidth As Integer
    Private miTabHeight As Integer
    Private mbIgnoreEvent As Boolean = False

#Region " Programmatically adding TabPages "

    ''' <summary>
    ''' Any exception ends the handler silently. MITAREXTabPageColl.Add detects the failure because
    ''' the tab count does not go up.
    ''' </summary>
    Private Sub MITAREXTabControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Try
            If TypeOf (e.Control) Is MITAREXTabPage Then
                ' The page's Name becomes the tab key and its Text becomes the caption.
                Dim iTab As UltraTab = AsTab.Tabs.Add(e.Control.Name, e.Control.Text)
                With iTab.Appearance.FontData
                    .Name = Me.Font.Name
                    .SizeInPoints = Me.Font.SizeInPoints
                End With

                ' IsLoading is raised around the assignment of TabPage and cleared afterwards.
                DirectCast(e.Control, MITAREXTabPage).IsLoading = True
                DirectCast(e.Control, MITAREXTabPage).TabPage = iTab.TabPage

                If FlatMode Then
                    iTab.Appearance.BorderColor = Color.Black
                End If

                ' Temporary size. EndInit later shrinks or grows it by the space the tab rows
                ' take.
                iTab.TabPage.Size = New System.Drawing.Size(100, 100)

                ' At run time the page is detached from this control and looked up by its tab page
                ' instead. It only gets a parent again when its tab is selected or when EndInit
                ' docks the active page.
                If Not mbInDesigner Then
                    mhshTabPages(iTab.TabPage) = e.Control
                    e.Control.Parent = Nothing
                    iTab.Text = e.Control.Text
                End If

                DirectCast(e.Control, MITAREXTabPage).IsLoading = False

                SetTabColors()

                ' Multirow tab elements are rebuilt through NGCreationFilter, so a refresh makes
                ' the new tab appear with the adjusted geometry.
                If MultiRow Then
                    AsTab.Refresh()
                End If
            End If
        Catch
        End Try
    End Sub

    Private mbProcessing As Boolean = False

    ''' <summary>
    ''' While True, SelectedTabChanged raises no Switch and drops the entry that SelectedTabChanging
    ''' queued.
    ''' </summary>
    Public Property Processing() As Boolean
        Get
            Return mbProcessing
        End Get
        Set(ByVal Value As Boolean)
            mbProcessing = Value
        End Set
    End Property

    Friend WithEvents tmrFireTabSwitch As New System.Windows.Forms.Timer
    Private moTabEventArgs As TabSwitchEvents = Nothing
    ''' <summary>
    ''' Shared by every instance, and each entry records its owning control. A tick acts only when
    ''' the head entry belongs to this control, so an entry at the head blocks all other controls'
    ''' entries behind it.
    ''' </summary>
    Private Shared galFireTabSwitch As New System.Collections.Generic.List(Of TabSwitchEvents)

    ''' <summary>
    ''' Raises Switch with the arguments stored in the head entry. Entries queued by
    ''' SelectedTabChanging carry Nothing as their arguments.
    ''' </summary>
    Private Sub tmrFireTabSwitchTick(ByVal sender As Object, ByVal args As System.EventArgs) Handles tmrFireTabSwitch.Tick
        tmrFireTabSwitch.Enabled = False
        If galFireTabSwitch.Count > 0 Then
            If galFireTabSwitch(0).moTab.Equals(Me) Then
                RaiseEvent Switch(Me, galFireTabSwitch(0).moArgs)
                galFireTabSwitch.RemoveAt(0)
                moTabEventArgs = Nothing
            Else
                ' The head entry belongs to another control, so the timer is re-armed to check
                ' again.
                tmrFireTabSwitch.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Three cases are handled. With no selection yet, the incoming index is remembered. On the
    ''' first change, the current index is recorded and, in the designer, the page is parented. On
    ''' later changes at run time, an entry is queued, the incoming page is docked and the outgoing
    ''' page is moved off-screen.
    ''' </summary>
    Private Sub mTabControl_SelectedTabChanging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangingEventArgs) Handles mTabControl.SelectedTabChanging
        Try
            If AsTab.SelectedTab Is Nothing Then
                miLastTab = e.Tab.Index
            ElseIf miLastTab < 0 Then
                'THIS IS THE FIRST TIME - infragistics does not seem to give us a nice way to specify the default
                miLastTab = AsTab.SelectedTab.Index

                ' In the designer a page is parented on demand whenever its tab page is empty,
                ' which is what CurrTab's clearing leaves behind.
                If mbInDesigner AndAlso e.Tab.TabPage.Controls.Count <= 0 Then
                    e.Tab.TabPage.Controls.Add(TabPages(e.Tab.Index))
                    e.Tab.Text = TabPages(e.Tab.Index).Text
                    TabPages(e.Tab.Index).Dock = System.Windows.Forms.DockStyle.Fill
                End If
            Else
                If Not mbInDesigner Then
                    'we have a problem in the designer of controls disappearing if a tabcontrol is clicked.

                    moTabEventArgs = New TabSwitchEvents(Me, Nothing)
                    ' SelectedTabChanged takes this entry back out, so Switch is raised once per
                    ' change.
                    galFireTabSwitch.Add(moTabEventArgs)

                    If Not e.Tab Is Nothing Then

                        ' The stored page for the incoming tab is parented, filled and has its
                        ' layout resumed, undoing the suspension that EndInit left on pages that
                        ' were not active.
                        e.Tab.TabPage.Controls.Add(CType(mhshTabPages(e.Tab.TabPage), System.Windows.Forms.Control))
                        CType(mhshTabPages(e.Tab.TabPage), System.Windows.Forms.Control).Dock = System.Windows.Forms.DockStyle.Fill
                        CType(mhshTabPages(e.Tab.TabPage), System.Windows.Forms.Control).ResumeLayout()

                        Dim o As System.Windows.Forms.Control
                        ' The outgoing page is the only child of the previous tab's page. It stays
                        ' parented but is moved to Left -9999, out of view.
                        o = CType(AsTab.Tabs(miLastTab).TabPage.Controls(0), System.Windows.Forms.Control)
                        o.Dock = System.Windows.Forms.DockStyle.None
                        o.Left = -9999

                    End If

                End If

            End If

        Catch
        Finally
            ' Window updates are locked here. The Finally block of SelectedTabChanged unlocks them
            ' with LockWindowUpdate(0), so each lock depends on the Changed event following.
            If Not Me.TopLevelControl Is Nothing Then
                Utilities.LockWindowUpdateSafe(Me.TopLevelControl.Handle.ToInt32)
            End If

        End Try

    End Sub

    Private Sub mTabControl_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles mTabControl.SelectedTabChanged
        Try

            If AsTab.SelectedTab Is Nothing Then
                Return
            End If

            ' Drops this control's pending queue entry and returns without raising Switch.
            If Me.Processing Then
                If moTabEventArgs IsNot Nothing Then
                    galFireTabSwitch.Remove(moTabEventArgs)
                    moTabEventArgs = Nothing
                End If
                Return
            End If

            ' The first selection event only records the index and raises no Switch.
            If miLastTab < 0 Then
                'THIS IS THE FIRST TIME - infragistics does not seem to give us a nice way to specify the default
                miLastTab = AsTab.SelectedTab.Index

                If mbInDesigner AndAlso e.Tab.TabPage.Controls.Count <= 0 Then
                    e.Tab.TabPage.Controls.Add(TabPages(e.Tab.Index))
                    e.Tab.Text = TabPages(e.Tab.Index).Text
                    TabPages(e.Tab.Index).Dock = System.Windows.Forms.DockStyle.Fill
                End If

                Exit Sub

            End If

            If mbInDesigner Then
                If e.Tab.TabPage.Controls.Count <= 0 Then
                    e.Tab.TabPage.Controls.Add(TabPages(e.Tab.Index))
                    e.Tab.Text = TabPages(e.Tab.Index).Text
                    TabPages(e.Tab.Index).Dock = System.Windows.Forms.DockStyle.Fill
                End If

            End If
            ' Switching from tab 0 to tab 2 gives newTab 2, oldTab 0 and cancel False. miLastTab
            ' is then advanced for the next change.
            Dim tse As New TabSwitchEventArgs(AsTab.SelectedTab.Index, miLastTab, False)
            miLastTab = AsTab.SelectedTab.Index

            ' The page is hidden while Switch handlers run. The Finally block shows it again even
            ' if a handler throws.
            If Not e.Tab.TabPage Is Nothing AndAlso e.Tab.TabPage.Controls.Count > 0 Then
                e.Tab.TabPage.Controls(0).Visible = False
            End If

            ' At run time with a queue, Switch is raised only when an entry for this control is
            ' found, and only the first such entry is removed. The 1 ms focus timer starts whether
            ' or not one was found. When the queue is empty, Switch is raised directly and no
            ' focus timer starts.
            If Not mbInDesigner AndAlso galFireTabSwitch.Count > 0 Then
                For l As Integer = 0 To galFireTabSwitch.Count - 1
                    If galFireTabSwitch(l).moTab.Equals(Me) Then
                        galFireTabSwitch.RemoveAt(l)
                        RaiseEvent Switch(Me, tse)
                        Exit For
                    End If
                Next

                mtmrSetFirstControlFocus.Interval = 1
                mtmrSetFirstControlFocus.Enabled = True
            Else
                RaiseEvent Switch(Me, tse)
            End If

        Catch ex As Exception

        Finally
            If Not e.Tab Is Nothing AndAlso Not e.Tab.TabPage Is Nothing AndAlso e.Tab.TabPage.Controls.Count > 0 Then
                e.Tab.TabPage.Controls(0).Visible = True
            End If
            Utilities.LockWindowUpdate(0)

        End Try

    End Sub
    Private WithEvents mtmrSetFirstControlFocus As New System.Windows.Forms.Timer

    Private moRetFirstControl As System.Windows.Forms.Control = Nothing

    ''' <summary>
    ''' Runs a depth-first search of all descendants and returns the one with the lowest TabIndex.
    ''' TabIndex values from different containers are compared directly, so a nested control with 0
    ''' beats a top-level one with 3, and on ties the first found is kept.
    ''' </summary>
    Private Function GetFirstControl(ByVal oTabPage As MITAREXTabPage) As System.Windows.Forms.Control
        moRetFirstControl = Nothing

        For Each oCtl As System.Windows.Forms.Control In oTabPage.Controls
            GetFirstControlFromChildren(moRetFirstControl, oCtl)

        Next

        Return moRetFirstControl
    End Function

    ''' <summary>
    ''' The result is collected in moRetFirstControl, not in oRet. The type and name checks exclude
    ''' a control itself, but its children are still searched.
    ''' </summary>
    Private Sub GetFirstControlFromChildren(ByVal oRet As System.Windows.Forms.Control, ByVal oCtl As System.Windows.Forms.Control)
        If Not TypeOf (oCtl) Is System.Windows.Forms.SplitContainer AndAlso Not TypeOf (oCtl) Is MITAREXTabControl AndAlso Not TypeOf (oCtl) Is MITAREXTabControl.MITAREXTabControlBase AndAlso oCtl.GetType.FullName.ToLower.IndexOf("infragistics") < 0 AndAlso oCtl.Visible AndAlso oCtl.TabStop Then
            If moRetFirstControl Is Nothing OrElse moRetFirstControl.TabIndex > oCtl.TabIndex Then
                moRetFirstControl = oCtl
            End If
        End If

        For Each oChildCtl As System.Windows.Forms.Control In oCtl.Controls
            GetFirstControlFromChildren(oRet, oChildCtl)
        Next
    End Sub

    ''' <summary>
    ''' If the selected tab's page is empty, CurrTab is set to itself so that its setter runs again.
    ''' On Error Resume Next covers the case with no selection, where the index is -1.
    ''' </summary>
    Private Sub mTabControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTabControl.VisibleChanged
        On Error Resume Next
        If AsTab.Tabs(Me.CurrTab).TabPage.Controls.Count <= 0 Then
            Me.CurrTab = Me.CurrTab
        End If
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
             System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CanSize() As Boolean
        Get
            Return mbCanSize
        End Get
    End Property

    ''' <summary>
    ''' Focus arriving with Shift held, typically Shift+Tab, sets up a backward move. The focus
    ''' timer then passes focus to the control before this one.
    ''' </summary>
    Private Sub mTabControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTabControl.GotFocus
        If My.Computer.Keyboard.ShiftKeyDown AndAlso mbProcessingFocus = False AndAlso mtmrFocus.Enabled = False Then
            mbMoveBack = True
            mbTakeFocus = False
            mtmrFocus.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Set by MouseDown so that a click leaves focus on the tab strip. The focus timer clears it
    ''' and does nothing while it is set.
    ''' </summary>
    Dim mbTakeFocus As Boolean = False
    Private mbMoveBack As Boolean = False
    ''' <summary>
    ''' Prevents GotFocus from starting the timer again while the tick is moving focus.
    ''' </summary>
    Private mbProcessingFocus As Boolean = False

    Private Sub mTabControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mTabControl.MouseDown
        mbTakeFocus = True
    End Sub

    Private Sub mTabControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mTabControl.MouseUp
    End Sub

    ''' <summary>
    ''' The timer is one-shot. Its tick runs on the message loop after Enter or GotFocus, so a
    ''' MouseDown that arrives in between cancels the move.
    ''' </summary>
    Private Sub mtmrFocus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrFocus.Tick
        mtmrFocus.Enabled = False
        mbProcessingFocus = True

        Try
            If (mbTakeFocus = False) Then
                Dim ctlNext As System.Windows.Forms.Control = Nothing
                Dim bForward As Boolean = False

                mbTakeFocus = False
                If mbMoveBack Then
                    mbMoveBack = False
                    If Me.TopLevelControl IsNot Nothing Then
                        ' Moving backward looks for the control before this one in the top-level
                        ' form's tab order.
                        ctlNext = Me.TopLevelControl.GetNextControl(Me, bForward)
                    End If
                Else

                    If mTabControl.Focused = False Then
                        Exit Sub
                    End If

                    If mTabControl.SelectedTab IsNot Nothing Then
                        bForward = True

                        ' Moving forward looks for the control after the selected tab page's first
                        ' child, within that tab page.
                        ctlNext = AsTab.SelectedTab.TabPage.GetNextControl(AsTab.SelectedTab.TabPage.Controls(0), bForward)
                    Else
                        Exit Sub
                    End If

                End If


                If Not (ctlNext Is Nothing) Then

                    ' Invisible candidates are skipped in the same direction through the whole
                    ' form's order. The loop gives up when nothing is left.
                    Do Until ctlNext.Visible = True
                        ctlNext = Me.TopLevelControl.GetNextControl(ctlNext, bForward)
                        If ctlNext Is Nothing Then
                            Exit Sub
                        End If
                    Loop

                    ctlNext.Focus()

                End If
            End If
        Finally
            mbProcessingFocus = False

        End Try

    End Sub

    ''' <summary>
    ''' Each run-time entry starts a forward focus move. In the designer, focus stays where it is.
    ''' </summary>
    Private Sub MITAREXTabControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        If Not Me.mbInDesigner Then
            mbTakeFocus = False
            mtmrFocus.Enabled = True
        End If

    End Sub

    Private Sub MITAREXTabControl_TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TabStopChanged
        ' Forces TabStop back to True so the control stays reachable by keyboard.
        Me.TabStop = True
    End Sub

    Private Sub MITAREXTabControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            If Me.Alignment = System.Windows.Forms.TabAlignment.Right Then
                ' Right-aligned tabs get height 20 when the control is shown, replacing the 22
                ' that Alignment set.
                Me.AsTab.TabSize = New System.Drawing.Size(0, 20)
            End If
            Me.Invalidate()
            Me.Refresh()
        End If
    End Sub

#End Region 'Programmatically Adding Tabs



    ''' <summary>
    ''' When True, the focus timer still focuses the tab page itself but not its first control.
    ''' </summary>
    Private mbDoNotFocusFirstControl As Boolean

    ''' <summary>
    ''' Dictates whether the first control in the Active Tab gets Focus.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
  System.ComponentModel.Browsable(False)> _
    Public Property DoNotFocusFirstControl() As Boolean
        Get
            Return mbDoNotFocusFirstControl
        End Get
        Set(ByVal value As Boolean)
            mbDoNotFocusFirstControl = value
        End Set
    End Property


    ''' <summary>
    ''' One-shot timer started by SelectedTabChanged. TabPages is indexed by the tab index, which
    ''' relies on the list and the tabs being in the same order. On Error Resume Next covers the
    ''' case with no selected tab.
    ''' </summary>
    Private Sub mtmrSetFirstControlFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtmrSetFirstControlFocus.Tick
        On Error Resume Next
        mtmrSetFirstControlFocus.Enabled = False

        If AsTab.SelectedTab.Index > -1 AndAlso TabPages(AsTab.SelectedTab.Index) IsNot Nothing AndAlso TabPages(AsTab.SelectedTab.Index).Controls.Count > 0 Then
            Dim iCtl As System.Windows.Forms.Control = GetFirstControl(TabPages(AsTab.SelectedTab.Index))
            If iCtl IsNot Nothing Then
                TabPages(AsTab.SelectedTab.Index).Focus()
                If Not mbDoNotFocusFirstControl Then
                    iCtl.Focus()
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Carries the new and old tab indexes to Switch handlers. cancel always starts as False when
    ''' SelectedTabChanged creates it.
    ''' </summary>
    Public Class TabSwitchEventArgs

        Public oldTab As Integer
        Public newTab As Integer
        Public cancel As Boolean

        Public Sub New(ByVal iNewTab As Integer, ByVal iOldTab As Integer, _
                  ByVal bCancel As Boolean)
            newTab = iNewTab
            oldTab = iOldTab
            cancel = bCancel
        End Sub

    End Class

    Public Delegate Sub TabSwitchDel(ByVal sender As Object, ByVal eventArgs As TabSwitchEventArgs)


    Public Sub RemoveTab(ByVal index As Integer)

    End Sub


#Region " Private Classes "

    ''' <summary>
    ''' An UltraTabControl that installs MainDrawFilter when constructed.
    ''' GetFirstControlFromChildren skips it as a focus target.
    ''' </summary>
    Public Class MITAREXTabControlBase
        Inherits UltraTabControl

        Public Sub New()
            MyBase.New()
            MyBase.DrawFilter = New MainDrawFilter()
        End Sub
    End Class


    ''' <summary>
    ''' Used to set the border color on the mainform.
    ''' </summary>

    Public Class NGCreationFilter
        Implements Infragistics.Win.IUIElementCreationFilter

        ''' <summary>
        ''' The empty body returns False, so the default child elements are created before
        ''' AfterCreateChildElements adjusts them.
        ''' </summary>
        Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
        End Function 'BeforeCreateChildElements

        Private miTab As MITAREXTabControl = Nothing
        ''' <summary>
        ''' Acts only while the owning control has MultiRow set. Row elements are shifted, and tab
        ''' items are narrowed and moved left.
        ''' </summary>
        Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements _
        Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements

            If miTab.MultiRow Then
                If TypeOf (parent) Is Infragistics.Win.UltraWinTabs.TabRowUIElement Then
                    Dim iParentTab As UltraWinTabs.TabRowUIElement
                    iParentTab = CType(parent, UltraWinTabs.TabRowUIElement)
                    ' A row starting at x 0 or less is shifted right by 5 pixels for each row
                    ' number above 1. For example, row 3 moves by 10.
                    If iParentTab.Rect.X <= 0 Then
                        Dim iTab As UltraTab = CType(iParentTab.FirstDisplayedTabItem, UltraTab)
                        iParentTab.Rect = New Rectangle(iParentTab.Rect.Left + ((iTab.RowNumber - 1) * 5), iParentTab.Rect.Top, iParentTab.Rect.Width, iParentTab.Rect.Height)
                    End If
                End If

                If TypeOf (parent) Is Infragistics.Win.UltraWinTabs.TabItemUIElement Then

                    'Sets RIGHT BORDER
                    Dim iParentTab As UltraWinTabs.TabItemUIElement
                    iParentTab = CType(parent, UltraWinTabs.TabItemUIElement)

                    Dim iTabItem As UltraTab
                    iTabItem = CType(iParentTab.TabItem, UltraTab)

                    Dim iExp As Integer = 0

                    ' An unselected tab's first rectangle is cached in UltraTab.Tag. This filter
                    ' therefore owns Tag, and other code must not store anything there.
                    If iTabItem.Selected = False AndAlso iTabItem.Tag Is Nothing Then
                        iTabItem.Tag = iParentTab.Rect
                    End If

                    Dim iRect As System.Drawing.Rectangle
                    If iTabItem.Selected Then
                        iRect = iParentTab.Rect
                    Else
                        iRect = CType(iTabItem.Tag, System.Drawing.Rectangle)
                    End If

                    Dim ioldWidth As Integer = CType(iParentTab.Parent.Rect.Width / iTabItem.TabControl.TabsPerRow, Integer)
                    ' The narrowing grows with the row count. For example, 3 rows with 4 tabs per
                    ' row gives 14 / 4 = 3.5, which rounds to 4. A tab 200 px right of its row at
                    ' width 100 is then moved left by 4 * 2 = 8.
                    iExp = CType(((iParentTab.TabManager.TabRowCount - 1) * 7) / iTabItem.TabControl.TabsPerRow, Integer)
                    Dim Move As Integer = CType(iExp * CType((iParentTab.Rect.X - iParentTab.Parent.Rect.X) / iRect.Width, Integer), Integer)

                    ' Adjusts the element only if the tab is selected or still has its cached
                    ' width. An element that has already been narrowed is not narrowed again.
                    If iTabItem.Selected OrElse iParentTab.Rect.Width = iRect.Width Then
                        iParentTab.Rect = New Rectangle(iParentTab.Rect.Left - Move, iParentTab.Rect.Top, iParentTab.Rect.Width - iExp, iParentTab.Rect.Height)
                        iParentTab.TextElement.Rect = New Rectangle(iParentTab.Rect.Left, iParentTab.Rect.Top, iParentTab.Rect.Width, iParentTab.Rect.Height)
                    End If


                End If
            End If
        End Sub 'AfterCreateChildElements

#Region "Ctor.."

        Public Sub New(ByVal iTab As MITAREXTabControl)
            miTab = iTab
        End Sub

#End Region

#Region "Constants.."

        Private Const ExpansionIndicatorSize As Integer = 15

#End Region
    End Class

    ''' <summary>
    ''' Draws gray borders for tab buttons and the header area during the first filtered phase, and
    ''' claims every element in the second filtered phase.
    ''' </summary>
    Protected Class MainDrawFilter
        Implements Infragistics.Win.IUIElementDrawFilter

#Region "New.."

        Public Sub New()
        End Sub

#End Region

#Region " Implementation of IUIElementDrawFilter "

        Function DrawElement(ByVal phase As Infragistics.Win.DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement

            ' First, check if the element is the type of element you want to draw
            ' (based on the current draw phase).
            '
            If phase = CType(128, Infragistics.Win.DrawPhase) Then

                ' A selected tab button gets gray top and bottom lines and returns True, replacing
                ' its default drawing. An unselected button gets a gray rectangle and returns
                ' False, so default drawing continues.
                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinTabs.TabItemButtonUIElement Then

                    Dim iTabButton As UltraWinTabs.TabItemButtonUIElement = CType(drawParams.Element, UltraWinTabs.TabItemButtonUIElement)
                    Dim bClearTab As Boolean
                    Dim iTab As UltraTab = CType(iTabButton.TabItem, UltraTab)
                    Dim iRect As System.Drawing.Rectangle
                    Dim iParentTab As UltraWinTabs.TabItemButtonUIElement

                    If iTab.Selected Then

                        iRect = drawParams.Element.ClipRect

                        drawParams.Graphics.DrawLine(Pens.Gray, iRect.Left, iRect.Top, iRect.Right, iRect.Top)
                        drawParams.Graphics.DrawLine(Pens.Gray, iRect.Left, iRect.Bottom, iRect.Right, iRect.Bottom)

                        bClearTab = True
                    Else
                        drawParams.Graphics.DrawRectangle(Pens.Gray, drawParams.Element.ClipRect)
                    End If

                    'Move the right border for the last element to the one previous so two borders don't touch.
                    iParentTab = CType(drawParams.Element.Parent.ChildElements(drawParams.Element.Parent.ChildElements.Count - 1), UltraWinTabs.TabItemButtonUIElement)
                    ' For the final tab, draws a line from the bottom-left of the last sibling
                    ' button down to the full height of the control.
                    If iTab.Index = iTab.TabControl.Tabs.Count - 1 Then
                        drawParams.Graphics.DrawLine(Pens.Gray, iParentTab.ClipRect.Left, iParentTab.ClipRect.Bottom, iParentTab.ClipRect.Left, iTab.TabControl.Height)
                    End If

                    Return bClearTab
                ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinTabControl.TabHeaderAreaUIElement Then
                    Dim oTabAreaRect As UltraWinTabControl.TabHeaderAreaUIElement

                    oTabAreaRect = CType(drawParams.Element, UltraWinTabControl.TabHeaderAreaUIElement)

                    ' With more than one child row, a gray line is drawn down from the right edge
                    ' of each row's first element, and default header drawing is skipped.
                    If oTabAreaRect.ChildElements.Count > 1 Then
                        Dim rectBorder As System.Drawing.Rectangle = drawParams.Element.Rect

                        For l As Integer = 0 To oTabAreaRect.ChildElements.Count - 1

                            If oTabAreaRect.ChildElements(l).ChildElements.Count > 0 Then
                                Dim iTabElem = oTabAreaRect.ChildElements(l).ChildElements(0)
                                Dim re As System.Drawing.Rectangle = iTabElem.Rect

                                drawParams.Graphics.DrawLine(Pens.Gray, re.Right - 1, re.Bottom, re.Right - 1, drawParams.Element.ClipRect.Bottom)
                            End If

                        Next

                        Return True
                    End If

                End If

            End If

            ' Returns True for every element in the second filtered phase and False in every other
            ' phase not handled above.
            If phase = CType(32768, Infragistics.Win.DrawPhase) Then
                Return True
            Else
                Return False
            End If

        End Function

        Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As Infragistics.Win.DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter

            ' The two phases combined with Or. DrawElement is called only for these.
            Return CType(128, Infragistics.Win.DrawPhase) Or CType(32768, Infragistics.Win.DrawPhase)

        End Function

#End Region ' Implementation of IUIElementDrawFilter

    End Class

#End Region

    ''' <summary>
    ''' Entry in the shared Switch queue. moTab is compared with Equals against the control that
    ''' handles the entry.
    ''' </summary>
    Private Class TabSwitchEvents
        Public moTab As Object
        Public moArgs As TabSwitchEventArgs = Nothing

        Public Sub New(ByVal oTab As Object, ByVal oArgs As TabSwitchEventArgs)
            moTab = oTab
            moArgs = oArgs
        End Sub
    End Class

End Class
