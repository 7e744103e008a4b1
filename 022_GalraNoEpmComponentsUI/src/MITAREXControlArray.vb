' Emulates a control array on top of a generic list. Members sit at integer slots, and two
' hashtables map slots to members and members back to slots. Every member's events are re-raised
' through one set of array-level events, so one handler serves all members. SetIndex places a
' member, records both mappings and calls the shadowed Add to attach the forwarding handlers; Load
' clones an existing member into a new slot through SetIndex, and Unload detaches a member from
' its container and clears its mappings. Most array events pass the original sender, so handlers
' call GetIndex to find the slot, while the LB and PartSelected events already carry the slot
' number.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports GalraNo.Epm.Components.Common.VB6
Imports GalraNo.Epm.Components.Models.VB6
''' <summary>
''' Slots may hold Nothing after padding or unloading, so Count and UBound track the highest slot in
''' the list, not the number of live members. SetIndex and Unload are the members that keep the base
''' list, the slot-to-member table and the member-to-slot table in step; writing through MyBase
''' changes the list alone.
''' </summary>
Public Class MITAREXControlArray(Of T)
    Inherits System.Collections.Generic.List(Of T)
    Implements System.ComponentModel.ISupportInitialize
    Implements IDisposable
    Implements IComponent
    Implements ISite
    Implements IExtenderProvider
    Private components As IContainer

#Region " Variables "

    ''' <summary>
    ''' Slot number to member. The shadowed Item getter reads from here rather than from the list,
    ''' so padded, unloaded or out-of-range slots read as Nothing instead of raising an index error.
    ''' </summary>
    Dim moKeysToObjectsHashtable As New Hashtable
    ''' <summary>
    ''' Member to slot number, read by GetIndex. A member placed at two slots keeps only the later
    ''' slot here, while the slot table lists it under both.
    ''' </summary>
    Dim moObjectsToKeysHashtable As New Hashtable
    Private m_curComponent As IComponent
    Private m_curContainer As IContainer
    Private m_bDesignMode As Boolean

#End Region

    ''' <summary>
    ''' Stores the container and parent component that the ISite members report; the site name stays
    ''' Nothing until Name is set.
    ''' </summary>
    Public Sub New(ByVal actvCntr As IContainer, ByVal prntCmpnt As IComponent)
        m_curComponent = prntCmpnt
        m_curContainer = actvCntr
        m_bDesignMode = False
        m_sSiteName = Nothing
    End Sub

#Region " IComponent Implementation "


    ' This the component that is the parent of 
    ' the ctlArray, that would be current form.
    Public ReadOnly Property Component() As IComponent Implements ISite.Component
        Get
            Return m_curComponent
        End Get
    End Property


    Public ReadOnly Property Container() As IContainer Implements ISite.Container
        Get
            Return m_curContainer
        End Get
    End Property


    ''' <summary>
    ''' Always False, since no code in the class assigns m_bDesignMode.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean Implements ISite.DesignMode
        Get
            Return m_bDesignMode
        End Get
    End Property


    ' Keep a string for the site name for the collection 
    ' that is hosting caIndexes(that would be the name 
    ' of the control array). 
    Dim m_sSiteName As String
    ' Setting the string
    Public Property Name() As String Implements ISite.Name
        Get
            Return m_sSiteName
        End Get
        Set(ByVal Value As String)
            m_sSiteName = Value
        End Set
    End Property


    Public Event Disposed As EventHandler Implements IComponent.Disposed

    ''' <summary>
    ''' Only raises Disposed; the list, both tables and the handlers attached to members are left as
    ''' they are.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub

    Private m_curSite As ISite
    Public Property Site() As ISite Implements IComponent.Site
        Get
            Return m_curSite
        End Get
        Set(ByVal Value As ISite)
            m_curSite = Value
        End Set
    End Property
    ''' <summary>
    ''' Supplies no services: every request returns Nothing, so code that queries this site for a
    ''' service gets nothing back.
    ''' </summary>
    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        Dim serviceProvider As Object = Nothing
        Return serviceProvider
    End Function

#End Region

#Region " IExtenderProvider Implementation "

    ''' <summary>
    ''' Accepts every object as extendable, whatever its type.
    ''' </summary>
    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        Return True
    End Function

#End Region

#Region " Some helper private methods "

    ''' <summary>
    ''' Places oObject at slot iIndex, padding the list with Nothing up to that slot when it is
    ''' short. The assignment goes through the shadowed Item so the slot table is filled, and the
    ''' shadowed Add only attaches forwarding handlers without appending, so the list grows by
    ''' padding alone.
    ''' </summary>
    Public Sub SetIndex(ByVal oObject As T, ByVal iIndex As Integer)
        If iIndex > Me.Count - 1 Then
            ' Runs from Count to iIndex inclusive: with Count 2, SetIndex(x, 4) adds three Nothing
            ' entries for slots 2, 3 and 4, giving Count 5, and then slot 4 is overwritten with x.
            For i As Integer = Me.Count To iIndex
                MyBase.Add(Nothing)
            Next
        End If
        ' On a slot already below Count this replaces the member there; the earlier member is not
        ' removed from its container or from the member-to-slot table.
        Me(iIndex) = oObject
        ' Attaches the handlers again on each call, so an object passed to SetIndex twice raises
        ' each array event once per call.
        Me.Add(oObject)
        ' Create relationship dictionary objects.
        moKeysToObjectsHashtable(iIndex) = oObject
        ' A Hashtable refuses a Nothing key, so oObject must not be Nothing when it reaches this
        ' line.
        moObjectsToKeysHashtable(oObject) = iIndex
    End Sub

    ''' <summary>
    ''' Returns -1 for an object that was never placed or has since been unloaded, which is the
    ''' value subscribers receive for an unknown sender. The stored Integer slot is narrowed to
    ''' Short to match the LB event signatures; a slot above 32767 would make CShort throw an
    ''' OverflowException.
    ''' </summary>
    Public Function GetIndex(ByVal oObject As T) As Short
        GetIndex = -1
        If moObjectsToKeysHashtable.ContainsKey(oObject) Then
            GetIndex = CShort(DirectCast(moObjectsToKeysHashtable(oObject), Integer))
        End If
    End Function
    ''' <summary>
    ''' The getter reads the slot table, so any slot without a member returns Nothing. The setter
    ''' writes the base list first, which throws ArgumentOutOfRangeException for a slot at or beyond
    ''' Count before the table changes. It does not fill the member-to-slot table or attach
    ''' handlers, so GetIndex returns -1 for a value stored through Item alone.
    ''' </summary>
    Default Public Shadows Property Item(ByVal iIndex As Integer) As T
        Get
            Return moKeysToObjectsHashtable(iIndex)
        End Get
        Set(ByVal Value As T)
            MyBase.Item(iIndex) = Value
            moKeysToObjectsHashtable(iIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' Removes the member at iIndex from its container and from both tables. The container is found
    ''' through a template, so every member is expected to share the template's Parent, or for tab
    ''' pages its TCParent. Members that are not Controls make the casts throw InvalidCastException.
    ''' </summary>
    Public Sub Unload(ByVal iIndex As Integer)
        Dim objTemplate As T = Item(0)

        ' Slot 0 may have been unloaded, so the search falls back to the first slot still holding
        ' a member.
        If objTemplate Is Nothing Then
            For i As Integer = 0 To Me.Count - 1
                If Not Item(i) Is Nothing Then
                    objTemplate = Item(i)
                    Exit For
                End If
            Next
        End If

        Dim ctlTemplate As Object = objTemplate
        ' Read from the slot table, so an empty or already unloaded slot yields Nothing and the
        ' whole removal is skipped.
        Dim objRemoveObject As Object = moKeysToObjectsHashtable(iIndex)

        If Not objRemoveObject Is Nothing Then
            Dim ctlTemplateObject As Control = CType(ctlTemplate, Control)
            Dim ctlRemoveObject As Control = CType(objRemoveObject, Control)
            ' When the template has no Parent and is not a tab page, the control is left in
            ' whatever container holds it, and only the tables and list change.
            If Not ctlTemplate Is Nothing Then
                ' Tab pages are taken out of the template's TCParent rather than its Parent.
                If TypeOf ctlTemplateObject Is MITAREXTabPage Then
                    CType(ctlTemplateObject, MITAREXTabPage).TCParent.Controls.Remove(CType(objRemoveObject, MITAREXTabPage))
                ElseIf ctlTemplateObject.Parent IsNot Nothing Then
                    ctlTemplateObject.Parent.Controls.Remove(CType(objRemoveObject, Control))
                End If
            End If
            ' Clean arrays mapping structures.
            If moKeysToObjectsHashtable.ContainsKey(iIndex) Then moKeysToObjectsHashtable.Remove(iIndex)
            If moObjectsToKeysHashtable.ContainsKey(objRemoveObject) Then moObjectsToKeysHashtable.Remove(objRemoveObject)
            ' Only the last slot leaves the list. A slot below it is emptied instead, so the later
            ' members keep their list positions and UBound still covers them: after unloading
            ' index 2 of members 0 to 4, slot 2 holds Nothing and UBound stays 4.
            If iIndex < Me.Count - 1 Then
                MyBase.Item(iIndex) = Nothing
            Else
                MyBase.Remove(CType(objRemoveObject, T))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates a new member at iIndex as a copy of a template, the member at slot 0 or else the
    ''' first filled slot. At least one slot must hold a member, because an all-empty array leaves
    ''' the template Nothing and GetType then throws NullReferenceException. The template's runtime
    ''' type needs a public parameterless constructor for Activator.CreateInstance.
    ''' </summary>
    Public Sub Load(ByVal iIndex As Integer)
        Dim objTemplate As T = Item(0)

        If objTemplate Is Nothing Then
            For i As Integer = 0 To Me.Count - 1
                If Not Item(i) Is Nothing Then
                    objTemplate = Item(i)
                    Exit For
                End If
            Next
        End If
        ' Holds on to the template before objTemplate is reused for the new instance.
        Dim ctlTemplate As Object = objTemplate
        ' Instantiate the same type based on the specified template
        objTemplate = DirectCast(Activator.CreateInstance(objTemplate.GetType()), T)
        ' SetIndex runs before the control joins a container and before the properties are copied.
        ' Any events the new control raises during those steps already reach the array events, and
        ' GetIndex already finds its slot. Loading into an occupied slot replaces that member
        ' without unloading it.
        SetIndex(objTemplate, iIndex)

        ' Copy styles and properties of the template to the new instance.
        Dim objCurrentObject As Object = objTemplate
        Dim ctlTemplateObject As Control = CType(ctlTemplate, Control)
        Dim ctlCurrentObject As Control = CType(objCurrentObject, Control)
        ' Tab pages join the template's TCParent; every other control joins the template's Parent,
        ' which must not be Nothing here.
        If TypeOf ctlTemplateObject Is MITAREXTabPage Then
            CType(ctlTemplateObject, MITAREXTabPage).TCParent.Controls.Add(CType(objCurrentObject, Control))
        Else
            ctlTemplateObject.Parent.Controls.Add(CType(objCurrentObject, Control))
        End If

        ' The name is the template's name with the slot appended, so template cmdGo loaded at slot
        ' 3 becomes cmdGo3.
        ctlCurrentObject.Name = ctlTemplateObject.Name & iIndex.ToString

        ' Bounds are copied unchanged, so the new control sits exactly over the template until the
        ' caller moves it.
        ctlCurrentObject.Left = ctlTemplateObject.Left
        ctlCurrentObject.Top = ctlTemplateObject.Top
        ctlCurrentObject.Width = ctlTemplateObject.Width
        ctlCurrentObject.Height = ctlTemplateObject.Height
        ' Besides bounds, only text and background image settings are taken from the template; any
        ' other property keeps whatever value the new instance has.
        ctlCurrentObject.Text = ctlTemplateObject.Text
        ctlCurrentObject.BackgroundImage = ctlTemplateObject.BackgroundImage
        ctlCurrentObject.BackgroundImageLayout = ctlTemplateObject.BackgroundImageLayout
        ' Only two member types get extra settings: buttons take the template's FlatStyle, and
        ' panels receive their own slot in Index.
        If TypeOf ctlCurrentObject Is MITAREXFpBtn Then
            CType(ctlCurrentObject, MITAREXFpBtn).FlatStyle = CType(ctlTemplateObject, MITAREXFpBtn).FlatStyle
        End If
        If TypeOf ctlCurrentObject Is MITAREXPanel Then
            CType(ctlCurrentObject, MITAREXPanel).Index = iIndex
        End If
    End Sub
#End Region
#Region " ISupportInitialize Implementation "

    ''' <summary>
    ''' Both initialization hooks do nothing, so a designer may bracket property setting on the
    ''' array without side effects.
    ''' </summary>
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

#End Region


#Region " Component Designer generated code "

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' Leaves the ISite container and parent component as Nothing; InitializeComponent has no body.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Ignores its argument, so the site members also report Nothing after this constructor.
    ''' </summary>
    Public Sub New(ByVal components As Object)
    End Sub

    ''' <summary>
    ''' Highest slot number, counting slots padded or emptied with Nothing; an empty array gives -1,
    ''' so a loop from LBound to UBound runs zero times.
    ''' </summary>
    Public ReadOnly Property UBound() As Integer
        Get
            UBound = Me.Count - 1
        End Get
    End Property

    ''' <summary>
    ''' Attaches this array's forwarding handlers without adding the item to the list; members enter
    ''' the list through SetIndex, which calls this. Every Control gets the common mouse, focus and
    ''' resize handlers. The ElseIf chain then wires only the first matching type, so reordering
    ''' branches changes which events a member forwards. Tool buttons and panels match empty
    ''' branches that end the chain without extra handlers.
    ''' </summary>
    Public Shadows Sub Add(ByVal oItemToAdd As T)
        Dim objOject As Object = oItemToAdd
        If TypeOf oItemToAdd Is Control Then
            Dim ctl As Control = DirectCast(objOject, Control)
            AddHandler ctl.MouseUp, AddressOf Me.OnMouseUpEvent
            AddHandler ctl.DoubleClick, AddressOf Me.OnDblClickEvent
            AddHandler ctl.Click, AddressOf Me.OnClickEvent
            AddHandler ctl.MouseMove, AddressOf Me.OnMouseMove
            AddHandler ctl.MouseEnter, AddressOf Me.OnMouseEnter
            AddHandler ctl.MouseLeave, AddressOf Me.OnMouseLeave
            AddHandler ctl.MouseDown, AddressOf Me.OnMouseDownEvent
            AddHandler ctl.Leave, AddressOf Me.OnLeave
            AddHandler ctl.Resize, AddressOf Me.OnResize
            AddHandler ctl.Enter, AddressOf Me.OnEnter
        End If
        ' ComboBox is tested first, so a class deriving from it never reaches the later branches
        ' even if it also matches one of them.
        If TypeOf oItemToAdd Is ComboBox Then
            Dim cmbCtl As ComboBox = DirectCast(objOject, ComboBox)
            AddHandler cmbCtl.KeyDown, AddressOf Me.OnKeyDown
            AddHandler cmbCtl.DropDown, AddressOf Me.OnDropDown
            AddHandler cmbCtl.TextChanged, AddressOf Me.OnChange
            AddHandler cmbCtl.Validating, AddressOf Me.OnValidating

            AddHandler cmbCtl.SelectedIndexChanged, AddressOf Me.OnSelectedIndexChanged
        ElseIf TypeOf oItemToAdd Is MITAREXComboEx Then
            Dim cmbexCtl As MITAREXComboEx = DirectCast(objOject, MITAREXComboEx)
            ' This combo's ClickEvent and both its key-down events feed the same array events that
            ' the common Control handlers use.
            AddHandler cmbexCtl.ClickEvent, AddressOf Me.OnClickEvent
            AddHandler cmbexCtl.KeyDown, AddressOf Me.OnKeyDown
            AddHandler cmbexCtl.KeyDownEvent, AddressOf Me.OnKeyDown
            AddHandler cmbexCtl.DropDown, AddressOf Me.OnDropDown
            AddHandler cmbexCtl.Change, AddressOf Me.OnChange
            AddHandler cmbexCtl.Validating, AddressOf Me.OnValidating
            AddHandler cmbexCtl.SelectedIndexClick, AddressOf Me.OnSelectedIndexClick
        ElseIf TypeOf oItemToAdd Is MITAREXFpBtn Then
            Dim fpBtn As MITAREXFpBtn = DirectCast(objOject, MITAREXFpBtn)
            AddHandler fpBtn.DragOver, AddressOf Me.OnDragOver
            AddHandler fpBtn.DragDrop, AddressOf Me.OnDragDrop
        ElseIf TypeOf oItemToAdd Is MITAREXToolButton Then
        ElseIf TypeOf oItemToAdd Is MITAREXMaskedNumericBoxEx Then

            Dim txt As MITAREXMaskedNumericBoxEx = DirectCast(objOject, MITAREXMaskedNumericBoxEx)
            AddHandler txt.Change, AddressOf Me.OnChange


        ElseIf TypeOf oItemToAdd Is MITAREXMaskedCurrencyBoxEx Then

            Dim txt As MITAREXMaskedCurrencyBoxEx = DirectCast(objOject, MITAREXMaskedCurrencyBoxEx)
            AddHandler txt.Change, AddressOf Me.OnChange

        ElseIf TypeOf oItemToAdd Is MITAREXMaskedTextBoxEx Then

            ' This masked box forwards its own Change event to the array's Change and its
            ' TextChanged to the array's TextChanged.
            Dim txt As MITAREXMaskedTextBoxEx = DirectCast(objOject, MITAREXMaskedTextBoxEx)
            AddHandler txt.Change, AddressOf Me.OnChange
            AddHandler txt.KeyDown, AddressOf Me.OnKeyDown
            AddHandler txt.KeyPress, AddressOf Me.OnKeyPress
            AddHandler txt.TextChanged, AddressOf Me.OnTextChanged

        ElseIf TypeOf oItemToAdd Is MITAREXSpinner Then
            Dim spinner As MITAREXSpinner = DirectCast(objOject, MITAREXSpinner)
            ' A spinner's ValueChanged surfaces as the array's Change event, the same event the
            ' text and combo members use.
            AddHandler spinner.ValueChanged, AddressOf Me.OnChange
        ElseIf TypeOf oItemToAdd Is MITAREXTabControl Then
            Dim tabControl As MITAREXTabControl = DirectCast(objOject, MITAREXTabControl)
            AddHandler tabControl.Switch, AddressOf Me.OnSwitch
        ElseIf TypeOf oItemToAdd Is MITAREXSpread Then
            Dim spread As MITAREXSpread = DirectCast(objOject, MITAREXSpread)
            AddHandler spread.ClickEvent, AddressOf Me.OnSpreadClickEvent
            AddHandler spread.EditChange, AddressOf Me.OnSpreadEditChange
            AddHandler spread.RightClick, AddressOf Me.OnSpreadRightClick
            AddHandler spread.EditError, AddressOf Me.OnSpreadEditError
            AddHandler spread.DblClick, AddressOf Me.OnSpreadDblClick
            AddHandler spread.ComboSelChange, AddressOf Me.OnComboSelChange

        ElseIf TypeOf oItemToAdd Is MITAREXDateCombo Then
            Dim dc As MITAREXDateCombo = DirectCast(objOject, MITAREXDateCombo)
            AddHandler dc.ContextDateChange, AddressOf Me.OnContextDateChange
            AddHandler dc.Change, AddressOf Me.OnChange

        ElseIf TypeOf oItemToAdd Is MITAREXChart Then
            Dim chart As MITAREXChart = DirectCast(objOject, MITAREXChart)
            AddHandler chart.PartSelected, AddressOf Me.OnPartSelected
        ElseIf TypeOf oItemToAdd Is MITAREXPanel Then
        ElseIf TypeOf oItemToAdd Is IListBoxEvents Then
            ' List boxes are wired through the IListBoxEvents interface; their On handlers replace
            ' the sender with its slot number before raising.
            Dim listView As IListBoxEvents = DirectCast(oItemToAdd, IListBoxEvents)
            AddHandler listView.LBItemDblClick, AddressOf Me.OnLBItemDblClick
            AddHandler listView.LBMouseUp, AddressOf Me.OnLBMouseUp
            AddHandler listView.LBDragDrop, AddressOf Me.OnLBDragDrop
            AddHandler listView.LBDragStarting, AddressOf Me.OnLBDragStarting
            AddHandler listView.LBItemClick, AddressOf Me.OnLBItemClick
            AddHandler listView.LBClick, AddressOf Me.OnLBClick
            AddHandler listView.LBKeyUpEvent, AddressOf Me.OnLBKeyUp
            AddHandler listView.LBKeyDownEvent, AddressOf Me.OnLBKeyDown
            AddHandler listView.LBCaretChange, AddressOf Me.OnLBCaretChange
            AddHandler listView.LBColumnSize, AddressOf Me.OnLBColumnSize
            AddHandler listView.LBColumnsReordered, AddressOf Me.OnLBColumnsReordered
            AddHandler listView.LBMouseDown, AddressOf Me.OnLBMouseDown
            AddHandler listView.LBMouseMove, AddressOf Me.OnLBMouseMove
        ElseIf TypeOf oItemToAdd Is CheckBox Then
            Dim chkCtl As CheckBox = DirectCast(objOject, CheckBox)
            AddHandler chkCtl.CheckedChanged, AddressOf Me.OnCheckedChanged
            AddHandler chkCtl.CheckStateChanged, AddressOf Me.OnCheckStateChanged
        ElseIf TypeOf oItemToAdd Is TextBox Then
            Dim txt As TextBox = DirectCast(objOject, TextBox)
            AddHandler txt.TextChanged, AddressOf Me.OnTextChanged
        ElseIf TypeOf oItemToAdd Is Timer Then
            ' Timer here is the Windows Forms timer, a component rather than a control, so it
            ' skips the common Control handlers and gets only Tick.
            Dim Timer As Timer = DirectCast(objOject, Timer)
            AddHandler Timer.Tick, AddressOf Me.OnTick
        ElseIf TypeOf oItemToAdd Is RadioButton Then
            Dim optCtls As RadioButton = DirectCast(objOject, RadioButton)
            ' Radio buttons also forward KeyPress, which OnKeyPress converts into the array's
            ' KeyPressEvent.
            AddHandler optCtls.CheckedChanged, AddressOf Me.OnCheckedChanged
            AddHandler optCtls.KeyPress, AddressOf Me.OnKeyPress
        End If
    End Sub

    ' Bound methods(low and high indexes). 
    ' Since this is not a numeric array base
    ' must start by 0 and end by (c.Count-1).
    Public ReadOnly Property LBound() As Integer
        Get
            LBound = 0
        End Get
    End Property

    ''' <summary>
    ''' Array-level events raised by the On handlers below. Most pass the member's own sender, so a
    ''' subscriber calls GetIndex(sender) to learn which slot fired.
    ''' </summary>
    Public Event Resize As ResizeEventHandler
    Public Event MouseEnter As MouseEnterEventHandler
    Public Event MouseLeave As MouseLeaveEventHandler
    Public Event ClickEvent As ClickEventEventHandler
    Public Event SpreadClickEvent As SpreadClickEventEventHandler

    Public Event EditChange As EditChangeEventHandler
    Public Event SpreadRightClick As SpreadRightClickEventHandler
    Public Event SpreadDblClick As SpreadDblClickEventHandler
    Public Event EditError As EditErrorEventHandler
    Public Event DblClickEvent As DblClickEventEventHandler
    Public Event CloseUp As CloseUpEventHandler

    Public Event Change As ChangeEventHandler
    Public Event ComboSelChange As ComboSelChangeEventHandler
    Public Event Switch As SwitchEventHandler
    Public Event DropDown As DropDownEventHandler
    Public Event Enter As EnterEventHandler
    Public Event KeyDownEvent As KeyDownEventEventHandler
    Public Event KeyPressEvent As KeyPressEventEventHandler
    Public Event KeyUpEvent As KeyUpEventEventHandler
    Public Event Leave As LeaveEventHandler
    Public Event OutOfRange As OutOfRangeEventHandler
    Public Event MouseMoveEvent As MouseMoveEventEventHandler
    Public Event MouseUpEvent As MouseUpEventEventHandler
    ''' <summary>
    ''' Uses the date combo's own delegate type, so its arguments pass through unchanged.
    ''' </summary>
    Public Event ContextDateChange As MITAREXDateCombo.ContextDateChangeDel
    Public Event LostFocus As LostFocusEventHandler
    Public Event PartSelected As PartSelectedEventHandler
    Public Event DragOverEvent As DragOverEventEventHandler
    Public Event DragDropEvent As DragDropEventEventHandler
    Public Event MouseDownEvent As MouseDownEventEventHandler
    Public Event Validating As ValidatingEventHandler
    Public Event SelectedIndexClick As SelectedIndexClickEventHandler
    Public Event SelectedIndexChanged As SelectedIndexChangedEventHandler
    Public Event CheckedChanged As CheckedChangedEventHandler
    Public Event TextChanged As TextChangedEventHandler
    Public Event Tick As TickEventHandler
    Public Event CheckStateChanged As CheckStateChangedEventHandler

#Region "Delegates"
    Public Delegate Sub ResizeEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Public Delegate Sub MouseEnterEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub MouseLeaveEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub ClickEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub SpreadClickEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs)

    Public Delegate Sub EditChangeEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub SpreadRightClickEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs)
    Public Delegate Sub SpreadDblClickEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs)
    Public Delegate Sub EditErrorEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadEditErrorArgs)

    Public Delegate Sub DblClickEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub CloseUpEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)

    Public Delegate Sub ChangeEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub ComboSelChangeEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs)
    Public Delegate Sub SwitchEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXTabControl.TabSwitchEventArgs)
    Public Delegate Sub DropDownEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub EnterEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub KeyDownEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' Takes KeyEventArgs even though it reports key presses; OnKeyPress builds that argument from
    ''' the typed character.
    ''' </summary>
    Public Delegate Sub KeyPressEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub KeyUpEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub LeaveEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub OutOfRangeEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub MouseMoveEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MouseEventArgs)
    Public Delegate Sub MouseUpEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MouseEventArgs)

    Public Delegate Sub LostFocusEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    ''' <summary>
    ''' Carries the member's slot in place of a sender; bCancel is ByRef, so a value a subscriber
    ''' sets goes back to the chart that raised the event.
    ''' </summary>
    Public Delegate Sub PartSelectedEventHandler(ByVal index As Integer, ByVal selectedPart As MITAREXChart.ChartPart, ByVal mouseFlags As Short, ByRef bCancel As Boolean)
    Public Delegate Sub DragOverEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As DragEventArgs)
    Public Delegate Sub DragDropEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As DragEventArgs)
    Public Delegate Sub MouseDownEventEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As MouseEventArgs)

    Public Delegate Sub ValidatingEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As CancelEventArgs)
    Public Delegate Sub SelectedIndexClickEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub SelectedIndexChangedEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub CheckedChangedEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)

    Public Delegate Sub TextChangedEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub TickEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Delegate Sub CheckStateChangedEventHandler(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)

#End Region

#Region " Raise specific events methods "
    ''' <summary>
    ''' The LB delegates put the slot first as a ByRef Short. The OnLB handlers pass a GetIndex
    ''' result there, so a subscriber that changes Index changes only a temporary value.
    ''' </summary>
    Public Delegate Sub LBMouseMoveEventHandler(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Delegate Sub LBMouseDownEventHandler(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Delegate Sub LBCaretChangeEventHandler(ByRef Index As Short, ByVal CaretIndex As Integer)
    Public Delegate Sub LBColumnsReorderedEventHandler(ByRef Index As Short)

    Public Delegate Sub LBColumnSizeEventHandler(ByRef Index As Short)
    Public Event LBItemDblClick As LBItemDblClickEventHandler
    Public Delegate Sub LBItemDblClickEventHandler(ByRef iIndex As Short, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
    Public Event LBMouseUp As LBMouseUpEventHandler
    Public Delegate Sub LBMouseUpEventHandler(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Event LBDragStarting As LBDragStartingEventHandler
    Public Delegate Sub LBDragStartingEventHandler(ByRef Index As Short, ByVal Button As Short, ByVal Shift As Short)

    Public Event LBItemClick As LBItemClickEventHandler
    Public Delegate Sub LBItemClickEventHandler(ByRef Index As Short, ByVal lIndex As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
    Public Event LBKeyDown As LBKeyDownEventHandler
    Public Delegate Sub LBKeyDownEventHandler(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    Public Event LBKeyUp As LBKeyUpEventHandler
    Public Delegate Sub LBKeyUpEventHandler(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    Public Event LBDragDrop As LBDragDropEventHandler
    Public Delegate Sub LBDragDropEventHandler(ByRef Index As Short, ByRef Source As Object, ByRef X As Single, ByRef Y As Single)
    Public Event LBMouseMove As LBMouseMoveEventHandler
    Public Event LBMouseDown As LBMouseDownEventHandler
    Public Event LBCaretChange As LBCaretChangeEventHandler

    Public Event LBColumnsReordered As LBColumnsReorderedEventHandler


    Public Event LBColumnSize As LBColumnSizeEventHandler
    Public Event LBClick As LBClickEventHandler
    Public Delegate Sub LBClickEventHandler(ByRef Index As Short)

#End Region
#Region " Shadow events. A single interfase for all elements in the collection. "
    ''' <summary>
    ''' Raises with the sender's slot. Button, Shift, X and Y are ByRef both here and in the event,
    ''' so changes a subscriber makes go back to the list box that raised this.
    ''' </summary>
    Public Sub OnLBMouseMove(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBMouseMove(GetIndex(sender), Button, Shift, X, Y)

    End Sub
    Public Sub OnLBMouseDown(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBMouseDown(GetIndex(sender), Button, Shift, X, Y)

    End Sub
    Public Sub OnLBCaretChange(ByVal sender As Object, ByVal CaretIndex As Integer)

        RaiseEvent LBCaretChange(GetIndex(sender), CaretIndex)

    End Sub
    Public Sub OnLBColumnsReordered(ByVal sender As Object)

        RaiseEvent LBColumnsReordered(GetIndex(sender))

    End Sub


    Public Sub OnLBColumnSize(ByVal sender As Object)
        RaiseEvent LBColumnSize(GetIndex(sender))
    End Sub
    ''' <summary>
    ''' Index here is the item position reported by the list box; the event's first argument is this
    ''' member's slot in the array.
    ''' </summary>
    Public Sub OnLBItemDblClick(ByVal sender As Object, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
        RaiseEvent LBItemDblClick(GetIndex(sender), Index, ColNum, AreaType, Button, Shift)
    End Sub
    Public Sub OnLBMouseUp(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBMouseUp(GetIndex(sender), Button, Shift, X, Y)
    End Sub
    Public Sub OnLBDragStarting(ByVal sender As Object, ByVal Button As Short, ByVal Shift As Short)
        RaiseEvent LBDragStarting(GetIndex(sender), Button, Shift)
    End Sub

    Public Sub OnLBClick(ByVal sender As Object)
        RaiseEvent LBClick(GetIndex(sender))
    End Sub
    Public Sub OnLBItemClick(ByVal sender As Object, ByVal lIndex As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
        RaiseEvent LBItemClick(GetIndex(sender), lIndex, ColNum, AreaType, Button, Shift)
    End Sub
    Public Sub OnLBKeyDown(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)
        RaiseEvent LBKeyDown(GetIndex(sender), KeyCode, Shift)
    End Sub
    Public Sub OnLBKeyUp(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)
        RaiseEvent LBKeyUp(GetIndex(sender), KeyCode, Shift)
    End Sub
    Public Sub OnLBDragDrop(ByVal sender As Object, ByRef Source As Object, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBDragDrop(GetIndex(sender), Source, X, Y)
    End Sub
    ' Avoiding declaration conflicts. 


    Public Sub OnClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent ClickEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnSelectedIndexClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent SelectedIndexClick(eventSender, eventArgs)
    End Sub
    Public Sub OnSpreadClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs)
        RaiseEvent SpreadClickEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnSpreadEditChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent EditChange(eventSender, eventArgs)
    End Sub
    Public Sub OnSpreadRightClick(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs)
        RaiseEvent SpreadRightClick(eventSender, eventArgs)
    End Sub
    Public Sub OnSpreadDblClick(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs)
        RaiseEvent SpreadDblClick(eventSender, eventArgs)
    End Sub
    Public Sub OnSpreadEditError(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadEditErrorArgs)
        RaiseEvent EditError(eventSender, eventArgs)
    End Sub
    Public Sub OnDblClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent DblClickEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnContextDateChange(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXDateCombo.ContextDateChangeArgs)
        RaiseEvent ContextDateChange(eventSender, eventArgs)
    End Sub
    Public Sub OnCloseUp(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent CloseUp(eventSender, eventArgs)
    End Sub
    ''' <summary>
    ''' Tab index changes are reported through the array's Change event rather than a separate
    ''' event.
    ''' </summary>
    Public Sub OnTabIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        RaiseEvent Change(eventSender, eventArgs)
    End Sub
    Public Sub OnPartSelected(sender As Object, selectedPart As MITAREXChart.ChartPart, mouseFlags As Short, ByRef bCancel As Boolean)
        ' The sender is cast to T before the lookup, so a sender that is not a T throws
        ' InvalidCastException. bCancel is passed on ByRef, so a subscriber's value reaches the
        ' chart.
        RaiseEvent PartSelected(Me.GetIndex(CType(sender, T)), selectedPart, mouseFlags, bCancel)
    End Sub
    Public Sub OnChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent Change(eventSender, eventArgs)
    End Sub
    Public Sub OnValidating(ByVal eventsender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs)
        RaiseEvent Validating(eventsender, eventArgs)
    End Sub
    Public Sub OnComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs)
        RaiseEvent ComboSelChange(eventSender, eventArgs)
    End Sub


    Public Sub OnSwitch(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXTabControl.TabSwitchEventArgs)
        RaiseEvent Switch(eventSender, eventArgs)
    End Sub
    Public Sub OnDropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent DropDown(eventSender, eventArgs)
    End Sub
    Public Sub OnResize(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent Resize(eventSender, eventArgs)
    End Sub
    Public Sub OnEnter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent Enter(eventSender, eventArgs)
    End Sub
    Public Sub OnMouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDownEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnMouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent MouseEnter(eventSender, eventArgs)
    End Sub
    Public Sub OnMouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent MouseLeave(eventSender, eventArgs)
    End Sub
    Public Sub OnMouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseUpEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnMouseMove(ByVal eventSender As System.Object, ByVal eventArgs As MouseEventArgs)
        RaiseEvent MouseMoveEvent(eventSender, eventArgs)
    End Sub
    Private mkeyLastDown As Keys
    Public Sub OnKeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        ' Keeps the last key code seen on any member before forwarding.
        mkeyLastDown = eventArgs.KeyCode
        RaiseEvent KeyDownEvent(eventSender, eventArgs)
    End Sub


    Public Sub OnKeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        ' KeyChar becomes a Keys value through its character code: typing A gives 65, which is
        ' Keys.A, but typing a gives 97, the value of Keys.NumPad1. KeyCode here is therefore the
        ' character code, not the physical key.
        Dim keyArg As KeyEventArgs = New KeyEventArgs(CType(Asc(eventArgs.KeyChar), Windows.Forms.Keys))
        RaiseEvent KeyPressEvent(eventSender, keyArg)
        ' Copying Handled back lets a subscriber that sets Handled on the KeyEventArgs suppress
        ' the character in the member.
        eventArgs.Handled = keyArg.Handled
    End Sub
    Public Sub OnKeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        RaiseEvent KeyUpEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnLeave(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent Leave(eventSender, eventArgs)
    End Sub
    Public Sub OnTmrLostFocusClick(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    End Sub
    Public Sub OnLostFocus(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent LostFocus(eventSender, eventArgs)
    End Sub
    Public Sub OnOutOfRange(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        RaiseEvent OutOfRange(eventSender, eventArgs)
    End Sub
    Public Sub OnDragOver(ByVal eventSender As System.Object, ByVal eventArgs As DragEventArgs)
        RaiseEvent DragOverEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnDragDrop(ByVal eventSender As System.Object, ByVal eventArgs As DragEventArgs)
        RaiseEvent DragDropEvent(eventSender, eventArgs)
    End Sub
    Public Sub OnSelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent SelectedIndexChanged(eventSender, eventArgs)
    End Sub
    Public Sub OnCheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent CheckedChanged(eventSender, eventArgs)
    End Sub
    Public Sub OnCheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent CheckStateChanged(eventSender, eventArgs)
    End Sub
    Public Sub OnTextChanged(ByVal evntSender As Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent TextChanged(evntSender, eventArgs)
    End Sub
    Public Sub OnTick(ByVal evntSender As Object, ByVal eventArgs As System.EventArgs)
        RaiseEvent Tick(evntSender, eventArgs)
    End Sub
#End Region
End Class
