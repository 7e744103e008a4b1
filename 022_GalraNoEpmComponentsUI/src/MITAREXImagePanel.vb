''' <summary>
''' A Panel that takes over its own painting with double buffering and transparent-colour support,
''' and lets ShowBackground switch background painting off. OnPaint still paints the background
''' whenever a BackgroundImage is set, so the image shows even when ShowBackground is False. Clicks
''' are re-raised as ClickEvent with the panel as sender. The shadowed Visible property keeps its
''' own copy of the last value set.
''' </summary>
Public Class MITAREXImagePanel
    Inherits Panel
    Implements System.ComponentModel.ISupportInitialize


    Public Enum BevelSettings
        NoneBevel

    End Enum


    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    ''' <summary>
    ''' Hands back this same instance as a Control, so callers that ask for a hosted control get the
    ''' panel itself.
    ''' </summary>
    Public Function GetOcx() As System.Windows.Forms.Control
        Return Me
    End Function

    <System.ComponentModel.Browsable(False)>
    Public Property BevelInner() As BevelSettings
        Get

        End Get
        Set(ByVal Value As BevelSettings)

        End Set
    End Property

    ''' <summary>
    ''' Holds any object a caller attaches. Nothing in the panel reads it.
    ''' </summary>
    Private moTagVariant As Object

    <System.ComponentModel.Browsable(False)>
    Public Property TagVariant() As Object
        Get
            Return moTagVariant
        End Get
        Set(ByVal Value As Object)
            moTagVariant = Value
        End Set
    End Property

    ''' <summary>
    ''' Alias for Cursor: setting either one changes what the other returns.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Shadows Property MousePointer() As System.Windows.Forms.Cursor
        Set(ByVal Value As System.Windows.Forms.Cursor)

            Me.Cursor = Value
        End Set
        Get
            Return Me.Cursor
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property BevelOuter() As BevelSettings
        Get

        End Get
        Set(ByVal Value As BevelSettings)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Shadows Property Picture() As System.Drawing.Image
        Get

        End Get
        Set(ByVal Value As System.Drawing.Image)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property FloodType() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property PictureMaskColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property PictureUseMask() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property RoundedCorners() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property BorderWidth() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Event ClickEvent As EventHandler

    ''' <summary>
    ''' Runs on every Click of the panel and passes the original event args on unchanged.
    ''' </summary>
    Private Sub MITAREXPanel_Click(ByVal sender As Object, e As EventArgs) Handles Me.Click
        RaiseEvent ClickEvent(Me, e)
    End Sub

    ''' <summary>
    ''' Starts as True, so the background is painted until a caller clears it.
    ''' </summary>
    Private mbShowBackground As Boolean = True
    Public Property ShowBackground As Boolean
        Get
            Return mbShowBackground
        End Get
        Set(value As Boolean)
            mbShowBackground = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' UserPaint together with AllPaintingInWmPaint routes all drawing through
        ' OnPaintBackground and OnPaint during WM_PAINT. SupportsTransparentBackColor allows
        ' Color.Transparent as BackColor, and OptimizedDoubleBuffer draws off-screen to cut
        ' flicker.
        MyBase.SetStyle(ControlStyles.UserPaint, True)
        MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        MyBase.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        On Error Resume Next
        ' The framework has already called OnPaintBackground, which may have skipped the
        ' background. With an image and ShowBackground True, the background is painted twice.
        If Not Me.BackgroundImage Is Nothing Then
            MyBase.OnPaintBackground(e)
        End If
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        If mbShowBackground Then MyBase.OnPaintBackground(pevent)
    End Sub

    Private mbVisible As Boolean = True
    ''' <summary>
    ''' The getter returns the stored field, not MyBase.Visible. A panel hidden only because its
    ''' parent is hidden still reports the last value set.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property
End Class
