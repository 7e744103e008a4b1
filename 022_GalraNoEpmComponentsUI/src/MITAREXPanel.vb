' A Label that plays a frame animation cut from one horizontal strip image. AnimatedImage stores
' the strip, and setting PictureFrames slices it into equal-width bitmaps in malImages and sets
' the timer interval. PictureAnimationEnabled resets to the first frame and starts or stops
' tmrAnimate. Each tick advances miCurrImage cyclically and repaints, and OnPaint draws that frame
' stretched into the client area. Set AnimatedImage before PictureFrames, because slicing happens
' only in the PictureFrames setter and only when a strip exists.
Option Strict On
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class MITAREXPanel
    Inherits Label
    Implements System.ComponentModel.ISupportInitialize


    ''' <summary>
    ''' Starts False, so until Visible is set True the getter defers to MyBase.Visible.
    ''' </summary>
    Private mbVisible As Boolean = False
    Private miRotateAngle As Integer
    Private moTagVariant As Object
    Private miIndex As Integer
    Private mbPictureAnimationEnabled As Boolean = False
    Private miCurrImage As Integer = 0
    Private miPictureFrames As Integer = 1
    ''' <summary>
    ''' Frame bitmaps owned by this control. PictureFrames disposes them before rebuilding the list,
    ''' and miCurrImage indexes into it.
    ''' </summary>
    Private malImages As New ArrayList
    Private mclrPictureMaskColor As System.Drawing.Color = System.Drawing.Color.Empty
    Private mbPictureUseMask As Boolean = False
    Private mimgAnimated As System.Drawing.Image = Nothing
    Private currentlyAnimating As Boolean = False

    Public Enum BevelSettings
        NoneBevel

    End Enum

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        ' When ShowBackground is True, the base Label paint (text and so on) runs first, whether
        ' or not animation is on.
        If mbShowBackground Then MyBase.OnPaint(e)
        If PictureAnimationEnabled = True Then

            Me.BackColor = Color.Transparent
            ' Called directly here because OnPaintBackground skips the background while animation
            ' is enabled.
            MyBase.OnPaintBackground(e)

            ' Expects at least one frame in malImages. The tick handler keeps miCurrImage inside 0
            ' to Count-1.
            Dim newImage As Image = CType(malImages.Item(miCurrImage), System.Drawing.Image)

            Dim rDestination As Rectangle = Me.ClientRectangle
            Dim ratioW As Double
            Dim ratioH As Double
            ratioW = Me.Width / newImage.Width
            ratioH = Me.Height / newImage.Height


            ' Example: a 100x50 control with a 160x80 frame gives iXStart 30 and iYStart 15. The
            ' next line turns iXStart into 30 − CInt(7.5) = 22, and iYStart then becomes 0. The
            ' source is (22, 0, 116, 80), drawn into 100x50. A frame no larger than the control is
            ' stretched whole.
            Dim iXStart As Integer = CType(IIf(newImage.Width > Me.Width, (newImage.Width - Me.Width) / 2, 0), Integer)
            Dim iYStart As Integer = CType(IIf(newImage.Height > Me.Height, (newImage.Height - Me.Height) / 2, 0), Integer)
            iXStart = iXStart - CInt(iYStart / 2)

            iYStart = 0

            Dim rSource As Rectangle = New System.Drawing.Rectangle(iXStart, iYStart, newImage.Width - iXStart * 2, newImage.Height - iYStart * 2)

            ' Changes the frame bitmap in place on every paint. The cast holds because
            ' PictureFrames builds every frame as a Bitmap.
            CType(newImage, System.Drawing.Bitmap).MakeTransparent()

            e.Graphics.DrawImage(newImage, rDestination, rSource, GraphicsUnit.Pixel)

        Else
        End If
    End Sub

    Public Shadows Property Visible() As Boolean
        Get
            If mbVisible Then
                ' Inside a Get, assigning to the property name sets the return value and does not
                ' call the property again.
                Visible = True
            Else
                Visible = MyBase.Visible()

            End If
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible() = Value
            mbVisible = Value

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property RotateAngle() As Integer
        Get
            Return miRotateAngle
        End Get
        Set(ByVal Value As Integer)
            miRotateAngle = Value
        End Set
    End Property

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

    <System.ComponentModel.Browsable(False)>
    Public Property TagVariant() As Object
        Get
            Return moTagVariant
        End Get
        Set(ByVal Value As Object)
            moTagVariant = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return " "
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property PictureBackgroundStyle() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return miIndex
        End Get
        Set(ByVal Value As Integer)
            miIndex = Value
        End Set
    End Property

    Public Property Alignment() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Shadows Property MousePointer() As System.Windows.Forms.Cursor
        Set(ByVal Value As System.Windows.Forms.Cursor)

            ' Alias for Cursor.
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


    ''' <summary>
    ''' Graphics created from the control while animation is enabled. Every set of
    ''' PictureAnimationEnabled disposes the previous one first, so at most one is held.
    ''' </summary>
    Private mgraphics As Graphics

    <System.ComponentModel.Browsable(False)>
    Public Property PictureAnimationEnabled() As Boolean
        Get
            Return mbPictureAnimationEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbPictureAnimationEnabled = Value
            If mgraphics IsNot Nothing Then
                mgraphics.Dispose()
                mgraphics = Nothing
            End If
            If Value Then
                mgraphics = Me.CreateGraphics
            End If

            ' Every set restarts from the first frame, and the timer runs only while the value is
            ' True.
            miCurrImage = 0
            tmrAnimate.Enabled = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property PictureFrames() As Integer
        Get
            Return miPictureFrames
        End Get
        Set(ByVal Value As Integer)

            Dim iImageWidth As Integer = 0

            miPictureFrames = Value
            If Not mimgAnimated Is Nothing Then
                'Make sure its a valid image
                tmrAnimate.Interval = CType(1000 / PictureFrames, Integer)

                'Determine the length of each image
                iImageWidth = CType(mimgAnimated.Width / Value, Integer)

                'Clear existing images
                For Each oldImage As Bitmap In malImages
                    ' Old frames are disposed before the list is cleared, so rebuilding releases
                    ' their GDI resources.
                    oldImage.Dispose()
                Next
                malImages.Clear()

                For idx As Integer = 0 To Value - 1

                    'Create a bitmap of the proper length 
                    Dim btmImage As New System.Drawing.Bitmap(iImageWidth, mimgAnimated.Height)

                    'Write to the bitmap in pieces
                    Using g As Graphics = Graphics.FromImage(btmImage)
                        ' The destination is the same size as the slice, so the slice is copied at
                        ' 1:1.
                        g.DrawImage(mimgAnimated, New Rectangle(0, 0, btmImage.Width, btmImage.Height), idx * iImageWidth, 0, iImageWidth, mimgAnimated.Height, GraphicsUnit.Pixel)
                    End Using

                    ' Masking is applied while slicing, so frames built while PictureUseMask is
                    ' True are transparent from the start.
                    If mbPictureUseMask Then btmImage.MakeTransparent(mclrPictureMaskColor)

                    malImages.Add(btmImage)

                Next

            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property PictureMaskColor() As System.Drawing.Color
        Get
            Return mclrPictureMaskColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mclrPictureMaskColor = Value

            ' Re-masks existing frames with the new colour. MakeTransparent rewrites pixels, so
            ' areas cleared by an earlier colour stay transparent.
            If mbPictureUseMask Then
                For Each bitmp As Bitmap In malImages
                    bitmp.MakeTransparent(Me.PictureMaskColor)
                Next
            End If

        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property PictureUseMask() As Boolean
        Get
            Return mbPictureUseMask
        End Get
        Set(ByVal Value As Boolean)
            mbPictureUseMask = Value

            ' Applies the mask only when a colour is set and frames exist. Setting False leaves
            ' already-masked pixels transparent.
            If mbPictureUseMask AndAlso mclrPictureMaskColor <> Color.Empty AndAlso malImages.Count > 0 Then
                For Each bitmp As Bitmap In malImages
                    bitmp.MakeTransparent(Me.PictureMaskColor)
                Next
            End If

        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property AnimatedImage() As System.Drawing.Image
        Get
            Return mimgAnimated
        End Get
        Set(ByVal Value As System.Drawing.Image)

            ' Only stores the strip, so the current frames stay until PictureFrames is set again.
            mimgAnimated = Value
            Me.BackgroundImageLayout = ImageLayout.Center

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

    Private Sub MITAREXPanel_Click(ByVal sender As Object, e As EventArgs)
        ' Raises ClickEvent with the label as sender and the original event args.
        RaiseEvent ClickEvent(Me, e)
    End Sub

    ''' <summary>
    ''' Governs the base text paint in OnPaint and, when animation is off, the background paint.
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
        InitializeComponent()
        MyBase.SetStyle(ControlStyles.UserPaint, True)
        MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Required before OnPaint assigns Color.Transparent to BackColor, which a control without
        ' this style rejects.
        MyBase.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' While animating, background painting is left to OnPaint so that it can follow it with
        ' the frame.
        If Not mbPictureAnimationEnabled Then
            If mbShowBackground Then MyBase.OnPaintBackground(pevent)
        End If
    End Sub

    Private Sub tmrAnimate_Tick(sender As Object, e As EventArgs) Handles tmrAnimate.Tick
        On Error Resume Next

        ' Reads the shadowed Visible, so a control last set visible keeps stepping even if
        ' MyBase.Visible is False.
        If Not Visible Then Exit Sub
        miCurrImage += 1
        ' Wraps around: with 8 frames the index goes 7, 8, then back to 0.
        If miCurrImage >= malImages.Count Then miCurrImage = 0

        ' Refresh repaints at once, so OnPaint draws the new frame before the next tick.
        Refresh()

    End Sub

End Class
