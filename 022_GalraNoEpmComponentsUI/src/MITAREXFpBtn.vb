' A button control that keeps its own caption, picture and flat style apart from the base values
' and paints itself in OnPaint. The mouse handlers record hover and press state, and OnPaint turns
' that state into a raised or sunken border. ImageAlign picks one of three picture paths: a direct
' centred draw for pictures larger than the control, handing msText and the picture to base
' painting, or a hand-laid MiddleLeft layout with colour-key transparency. AlignTextH and
' AlignPictureH translate numbered constants to and from the base TextAlign, ImageAlign and
' TextImageRelation.
Partial Public Class MITAREXFpBtn
    Implements System.ComponentModel.ISupportInitialize

    Private mbPersonTabs As Boolean = False
    Public Event ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    ''' <summary>
    ''' The kept picture starts as a 1x1 bitmap, and the Image setter puts one back for Nothing, so
    ''' OnPaint never works with a null picture.
    ''' </summary>
    Private moImageBitmap As Bitmap = New Bitmap(1, 1)
    ''' <summary>
    ''' The Image setter sets this flag against the control's size at that moment; a later resize
    ''' does not update it.
    ''' </summary>
    Private mbImageIsBigger As Boolean = False
    Public Sub New()
        MyBase.New()
        ' The tooltip created here holds the value that ToolTipText reads and writes.
        components = New System.ComponentModel.Container
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        ' ClickEvent is raised after the base handling, so Click handlers run before ClickEvent
        ' handlers.
        RaiseEvent ClickEvent(Me, e)
    End Sub
    ''' <summary>
    ''' Always False, so the base is never told to draw focus cues.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property
    <System.ComponentModel.Description("Sets or returns the horizontal alignment of the text in the button."), System.ComponentModel.DefaultValue(0), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Overloads Property AlignTextH() As AlignTextHConstants
        Get
            ' Every vertical row reports the same horizontal value; for example, TopRight and
            ' BottomRight both read as Right. The setter always writes the Middle row, so writing
            ' Right after TopRight leaves MiddleRight.
            Select Case MyBase.TextAlign
                Case System.Drawing.ContentAlignment.BottomCenter, System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.TopCenter
                    Return AlignTextHConstants.fpAlignTextHCenter
                Case System.Drawing.ContentAlignment.BottomRight, System.Drawing.ContentAlignment.MiddleRight, System.Drawing.ContentAlignment.TopRight
                    Return AlignTextHConstants.fpAlignTextHRight
                Case Else
                    Return AlignTextHConstants.fpAlignTextHLeft
            End Select
        End Get
        Set(ByVal Value As AlignTextHConstants)
            Select Case Value
                Case AlignTextHConstants.fpAlignTextHCenter
                    MyBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                Case AlignTextHConstants.fpAlignTextHRight
                    MyBase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                Case Else
                    MyBase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            End Select
        End Set
    End Property
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub
    Private mbShortcutkeyEnable As Boolean = False
    ''' <summary>
    ''' Read only on the MiddleLeft paint path, where it decides whether msText is copied into the
    ''' base Text.
    ''' </summary>
    Public Property ShortcutKeyEnable() As Boolean
        Get
            Return mbShortcutkeyEnable
        End Get
        Set(ByVal value As Boolean)
            mbShortcutkeyEnable = value
        End Set
    End Property
    ''' <summary>
    ''' The picture is kept as a separate Bitmap, not in the base Image. The base Image only
    ''' receives it on the base-painting path in OnPaint; once it holds it, a new Image replaces it.
    ''' </summary>
    Public Shadows Property Image() As System.Drawing.Image
        Get
            Return moImageBitmap
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' The old bitmap is kept so the base Image can be compared with it and then disposed.
            Dim oOldBitmap As Bitmap = moImageBitmap
            If Value Is Nothing Then
                moImageBitmap = New Bitmap(1, 1)
            Else
                ' A picture wider or taller than the control sends OnPaint to the direct centred
                ' draw when ImageAlign is MiddleCenter.
                If Value.Width > Me.Width OrElse Value.Height > Me.Height Then
                    mbImageIsBigger = True
                Else
                    mbImageIsBigger = False
                End If
                ' The picture is copied into a new Bitmap, so the caller keeps ownership of the
                ' image passed in.
                moImageBitmap = New Drawing.Bitmap(Value)
            End If
            ' The base Image is switched only if it still points at the old copy, so it never
            ' keeps the disposed bitmap; a picture set through Picture is left in place.
            If MyBase.Image Is oOldBitmap Then
                MyBase.Image = moImageBitmap
            End If
            If oOldBitmap IsNot Nothing Then
                oOldBitmap.Dispose()
            End If
        End Set
    End Property
    Private msText As String = String.Empty
    ''' <summary>
    ''' The base Text stays untouched here. OnPaint copies msText into it only on the base-painting
    ''' path, or on the MiddleLeft path when ShortcutKeyEnable is on.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return msText
        End Get
        Set(ByVal Value As String)
            msText = Value
        End Set
    End Property
    Private meFlatStyle As FlatStyle = FlatStyle.System
    ''' <summary>
    ''' Unless PersonTabs is on, the style lives only in meFlatStyle (System by default) and the
    ''' base style does not change; OnPaint reads this shadowed value.
    ''' </summary>
    Public Shadows Property FlatStyle() As FlatStyle
        Get
            If mbPersonTabs Then
                Return MyBase.FlatStyle
            Else
                Return meFlatStyle
            End If
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            If mbPersonTabs Then
                MyBase.FlatStyle = Value
            Else
                meFlatStyle = Value
            End If
        End Set
    End Property
    Public Property PersonTabs() As Boolean
        Get
            Return mbPersonTabs
        End Get
        Set(ByVal Value As Boolean)
            mbPersonTabs = Value
        End Set
    End Property
    Private mbComboButton As Boolean = False
    Public Property IsComboButton() As Boolean
        Get
            Return mbComboButton
        End Get
        Set(ByVal Value As Boolean)
            mbComboButton = Value
        End Set
    End Property
    Private mbMouseOver As Boolean = False
    ''' <summary>
    ''' These pens are created once per button and reused by every paint of the border.
    ''' </summary>
    Private mpenDarkGray As New System.Drawing.Pen(System.Drawing.SystemColors.ControlDark)
    Private mpenDark As New System.Drawing.Pen(System.Drawing.SystemColors.ControlDarkDark)
    Private mbMouseDown As Boolean = False
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        Try
            MyBase.OnPaint(pe)
            ' Combo buttons and the Standard style skip the custom background and border and keep
            ' whatever the base painted.
            If Not IsComboButton And FlatStyle <> Windows.Forms.FlatStyle.Standard Then
                Dim rectButton As New System.Drawing.Rectangle(0, 0, Me.Width, Me.Height)

                ' The whole client area is filled with BackColor, covering the base painting
                ' before the border is drawn on top.
                Using oBackBrush As New System.Drawing.SolidBrush(Me.BackColor)
                    pe.Graphics.FillRectangle(oBackBrush, rectButton)
                End Using
                ' Given the check above, a border appears at all times for the System style, and
                ' for other styles only while the mouse is over.
                If FlatStyle = Windows.Forms.FlatStyle.Standard OrElse _
                FlatStyle = Windows.Forms.FlatStyle.System Or _
                mbMouseOver Then

                    ' When pressed, dark lines go on the top and left and white lines on the right
                    ' and bottom, so the button looks sunken. The else branch reverses this for a
                    ' raised look, with a second grey inner line.
                    If mbMouseDown Then
                        pe.Graphics.DrawLine(mpenDark, 0, 0, 0, Me.Height - 1)
                        pe.Graphics.DrawLine(mpenDark, 0, 0, Me.Width - 1, 0)
                        pe.Graphics.DrawLine(mpenDarkGray, 1, 1, 1, Me.Height - 2)
                        pe.Graphics.DrawLine(mpenDarkGray, 1, 1, Me.Width - 2, 1)
                        pe.Graphics.DrawLine(Pens.White, Me.Width - 1, 0, Me.Width - 1, Me.Height)
                        pe.Graphics.DrawLine(Pens.White, 0, Me.Height - 1, Me.Width, Me.Height - 1)
                    Else
                        pe.Graphics.DrawLine(Pens.White, 0, 0, 0, Me.Height)
                        pe.Graphics.DrawLine(Pens.White, 0, 0, Me.Width, 0)
                        pe.Graphics.DrawLine(mpenDark, Me.Width - 1, 0, Me.Width - 1, Me.Height)
                        pe.Graphics.DrawLine(mpenDark, 1, Me.Height - 1, Me.Width - 2, Me.Height - 1)
                        pe.Graphics.DrawLine(mpenDarkGray, Me.Width - 2, 1, Me.Width - 2, Me.Height - 2)
                        pe.Graphics.DrawLine(mpenDarkGray, 2, Me.Height - 2, Me.Width - 3, Me.Height - 2)
                    End If
                End If
            End If
            ' An oversized picture is centred and drawn directly, and negative offsets clip it
            ' evenly; a 60-wide control and a 100-wide picture give x = -20.
            If Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter AndAlso mbImageIsBigger Then
                Dim imageSrc As System.Drawing.Bitmap
                Dim x As Integer
                Dim y As Integer
                Dim rectImageSrc As System.Drawing.Rectangle

                imageSrc = moImageBitmap
                x = CInt((Me.Width - imageSrc.Width) / 2.0#)
                y = CInt((Me.Height - imageSrc.Height) / 2.0#)
                rectImageSrc = New System.Drawing.Rectangle(x, y, moImageBitmap.Width, moImageBitmap.Height)
                pe.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                pe.Graphics.DrawImage(imageSrc, rectImageSrc)
            ElseIf Me.ImageAlign <> System.Drawing.ContentAlignment.MiddleLeft Then
                MyBase.Text = msText
                MyBase.Image = moImageBitmap
                MyBase.OnPaint(pe)
            Else
                Dim y As Integer
                If ShortcutKeyEnable Then
                    MyBase.Text = msText
                End If
                Dim imageSrc As Bitmap = moImageBitmap
                ' here let me make this pictures transparent
                Dim sf As System.Drawing.StringFormat = System.Drawing.StringFormat.GenericTypographic
                Dim attr As New System.Drawing.Imaging.ImageAttributes
                ' The colour of the picture's top-left pixel becomes transparent.
                attr.SetColorKey(imageSrc.GetPixel(0, 0), imageSrc.GetPixel(0, 0))
                Dim x As Integer = 2
                ' x starts at 2 and goes negative when text plus picture is wider than the
                ' control. Ampersands are removed for measuring because the hotkey prefix is drawn
                ' as an underline rather than printed. For example, width 100, text 90 and picture
                ' 16 give strLen 106 and x = -6.
                If msText.Length > 0 Then
                    Dim myText As String = msText.Replace("&", "")
                    Dim strLen As Integer = pe.Graphics.MeasureString(myText, Me.Font, Me.Width, sf).ToSize.Width + imageSrc.Width
                    If Me.Width < strLen Then
                        x = Me.Width - strLen
                    End If
                End If
                ' The picture is centred vertically, then raised 2 pixels, and drawn one pixel to
                ' the right of x.
                y = CInt((Me.Height - moImageBitmap.Height) / 2.0#) - 2
                ' drawing the image...
                Dim imageRect As New Rectangle(x + 1, y, moImageBitmap.Width, moImageBitmap.Height)
                pe.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                pe.Graphics.DrawImage(imageSrc, imageRect, 0, 0, imageSrc.Width, imageSrc.Height, System.Drawing.GraphicsUnit.Pixel, attr)
                attr.Dispose()
                If msText.Length > 0 Then
                    ' This centres one line of the control's font vertically.
                    Dim t As Integer = CInt((Me.Height - Me.Font.Height) / 2.0#)
                    sf.Alignment = StringAlignment.Near
                    sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
                    ' The text starts after the picture plus a gap equal to x. With x = 2 and a
                    ' 16-wide picture it starts at 20; with x = -6 it starts at 4.
                    Dim textLeft As Integer = x * 2 + imageSrc.Width
                    Dim rect As New RectangleF(textLeft, t, Me.Width - textLeft, Me.Font.Height)
                    pe.Graphics.DrawString(msText, Me.Font, Brushes.Black, rect, sf)
                End If
                sf.Dispose()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The press state is set before the base handler runs, so MouseDown handlers already see it;
    ''' OnPaint reads it to draw the sunken border.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        mbMouseDown = True
        MyBase.OnMouseDown(mevent)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        mbMouseDown = False
        MyBase.OnMouseUp(mevent)
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Redraw() As Boolean
        Get
            Return mbRedraw
        End Get
        Set(ByVal Value As Boolean)
            mbRedraw = Value
        End Set
    End Property
    <System.ComponentModel.Description("Sets or returns the horizontal alignment of the picture in the button."), System.ComponentModel.DefaultValue(0), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Overloads Property AlignPictureH() As AlignPictureHConstants
        Get
            Select Case Me.ImageAlign
                Case System.Drawing.ContentAlignment.BottomLeft, System.Drawing.ContentAlignment.MiddleLeft, System.Drawing.ContentAlignment.TopLeft
                    ' Relations up to ImageBeforeText in the enum's numeric order report plain
                    ' Left or Right; only a later one, such as TextBeforeImage, reports the OfText
                    ' value.
                    If Me.TextImageRelation <= System.Windows.Forms.TextImageRelation.ImageBeforeText Then
                        Return AlignPictureHConstants.fpAlignPictureHLeft
                    Else
                        Return AlignPictureHConstants.fpAlignPictureHLeftOfText
                    End If
                Case System.Drawing.ContentAlignment.BottomRight, System.Drawing.ContentAlignment.MiddleRight, System.Drawing.ContentAlignment.TopRight
                    If Me.TextImageRelation <= System.Windows.Forms.TextImageRelation.ImageBeforeText Then
                        Return AlignPictureHConstants.fpAlignPictureHRight
                    Else
                        Return AlignPictureHConstants.fpAlignPictureHRightOfText
                    End If
                Case Else
                    Return AlignPictureHConstants.fpAlignPictureHCenter
            End Select
        End Get
        Set(ByVal Value As AlignPictureHConstants)
            ' Every choice sets a Middle alignment, which also picks the OnPaint path. Left and
            ' LeftOfText get the hand-laid MiddleLeft layout, Center gets the oversize check, and
            ' the rest use base painting.
            Select Case Value
                Case AlignPictureHConstants.fpAlignPictureHLeft
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.TextImageRelation = Windows.Forms.TextImageRelation.Overlay
                Case AlignPictureHConstants.fpAlignPictureHRight
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
                    Me.TextImageRelation = Windows.Forms.TextImageRelation.Overlay
                Case AlignPictureHConstants.fpAlignPictureHLeftOfText
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Me.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
                Case AlignPictureHConstants.fpAlignPictureHRightOfText
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
                    Me.TextImageRelation = Windows.Forms.TextImageRelation.TextBeforeImage
                Case Else
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                    Me.TextImageRelation = Windows.Forms.TextImageRelation.Overlay
            End Select
        End Set
    End Property
    Public Enum AlignPictureHConstants
        fpAlignPictureHLeft = 0
        fpAlignPictureHCenter = 1
        fpAlignPictureHRight = 2
        fpAlignPictureHLeftOfText = 3
        fpAlignPictureHRightOfText = 4
    End Enum
    Public Enum AlignTextHConstants
        fpAlignTextHLeft = 0
        fpAlignTextHCenter = 1
        fpAlignTextHRight = 2
    End Enum
    Public Property BorderWidth() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property Value() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property CellCount() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property CellIndex() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property CellLeft() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property CellTop() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property CellWidth() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property CellHeight() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property ToolTipText() As String
        Get
            ' The value is kept in the tooltip component rather than a field, so a read returns
            ' whatever the tooltip holds for this control.
            Return ToolTip1.GetToolTip(Me)

        End Get
        Set(ByVal value As String)
            ToolTip1.SetToolTip(Me, value)

        End Set
    End Property
    ''' <summary>
    ''' This bypasses the kept bitmap and writes the base Image directly. OnPaint's base-painting
    ''' path replaces it with the kept bitmap on the next paint.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows Property Picture() As System.Drawing.Image
        Get
            Return MyBase.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            MyBase.Image = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Toggles whether the font of the button text is bold.")> _
    Public Shadows Property FontBold() As Boolean
        Get
            Return MyBase.Font.Bold
        End Get
        Set(ByVal Value As Boolean)
            ' Style flags are combined by arithmetic, so the Bold checks matter. Regular 0 plus
            ' Bold 1 gives 1, but adding Bold again would give 2, which is Italic.
            If Value Then
                If Not MyBase.Font.Bold Then
                    MyBase.Font = New Font(MyBase.Font, MyBase.Font.Style + System.Drawing.FontStyle.Bold)
                End If
            Else
                If MyBase.Font.Bold Then
                    MyBase.Font = New Font(MyBase.Font, MyBase.Font.Style - System.Drawing.FontStyle.Bold)
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows Property ButtonDownEffect() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ' Error: Property ThreeDHighlightColor is not supported...Claims
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property BorderShowDefault() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ThreeDHighlightColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As Drawing.Color)

        End Set
    End Property
    Private mbRedraw As Boolean = False
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PictureDown() As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(ByVal Value As System.Drawing.Image)

        End Set
    End Property
    Private miDrawFocusRect As Integer = 0
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property DrawFocusRect() As Integer
        Get
            Return miDrawFocusRect
        End Get
        Set(ByVal Value As Integer)
            miDrawFocusRect = Value
        End Set
    End Property
    ''' <summary>
    ''' With this empty override the base focus handling, including raising GotFocus, does not run.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' OnPaint reads this hover state to decide whether styles other than System get a border.
    ''' </summary>
    Private Sub MITAREXFpBtn_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        mbMouseOver = True
    End Sub

    Private Sub MITAREXFpBtn_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        mbMouseOver = False
    End Sub
End Class
