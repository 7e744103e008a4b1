''' <summary>
''' Wraps the standard ScrollBar with VB6-style property names. VPosition, VLargeChange and
''' VSmallChange pass through to the base Value, LargeChange and SmallChange, and VScrollType keeps
''' a ScrollType in its own field. Visible keeps its own flag alongside the base visibility.
''' </summary>
Public Class MITAREXScroll
    Inherits System.Windows.Forms.ScrollBar
    Implements System.ComponentModel.ISupportInitialize

    Public Enum ScrollType
        ScrollTypeWhenNeeded = 0
        ssScrollTypeNone = 1
        ssScrollTypeAlwaysVisible = 2
    End Enum

    Private mst As ScrollType = ScrollType.ScrollTypeWhenNeeded
    Private mbVisible As Boolean = True

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    'For VB6 compatibility
    Public Property VPosition() As Integer
        Get
            ' Here Value is the inherited ScrollBar.Value, because the getter has no parameter of
            ' that name.
            Return Value
        End Get
        Set(ByVal Value As Integer)
            ' Me is needed because the setter's parameter is also named Value; without it the
            ' parameter would be assigned to itself.
            Me.Value = Value
        End Set
    End Property

    Public Property VScrollType() As ScrollType
        Get
            Return mst
        End Get
        Set(ByVal st As ScrollType)
            mst = st
        End Set
    End Property

    Public Property ScrollingHeight() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property VLargeChange() As Integer
        Get
            Return MyBase.LargeChange
        End Get
        Set(ByVal Value As Integer)
            MyBase.LargeChange = Value
        End Set
    End Property

    Public Property VSmallChange() As Integer
        Get
            Return MyBase.SmallChange
        End Get
        Set(ByVal Value As Integer)
            MyBase.SmallChange = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the last value that was set. This can differ from the base Visible, which
    ''' reports False while a parent is hidden.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property
End Class
