' Draws a flat, transparent button itself: a centred image whose top-left pixel colour is keyed
' out, an optional caption along the bottom edge, and gray and white edge lines that show the
' hover and pressed states. The mouse handlers set two flags and force an immediate repaint, and
' OnPaint reads those flags. Buttons with a GroupNumber above zero act as a group under the same
' parent. Pressing one releases the others and raises Click, and it stays down after mouse-up.
' Picture keeps a working bitmap and an enabled copy, and Enabled switches the working bitmap
' between that copy and PictureDisabled. The file also declares the enums the properties use and
' an event contract for a list box.
Imports System

Public Class MITAREXToolButton
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Turning on UserPaint with AllPaintingInWmPaint and double buffering leaves all drawing to
    ''' OnPaint, without flicker.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat

        Me.BackColor = System.Drawing.Color.Transparent

        Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter

        'Add any initialization after the InitializeComponent() call
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        ' Transparent is assigned again after SupportsTransparentBackColor is on, so the
        ' transparent background holds with that style in force.
        Me.BackColor = System.Drawing.Color.Transparent
        ' An empty Text means OnPaint draws no caption and leaves large images at their centred
        ' position.
        Me.Text = ""

    End Sub

    ''' <summary>
    ''' Hover and pressed flags. OnPaint reads them to choose the edge lines; pressed wins over
    ''' hover.
    ''' </summary>
    Dim mbMouseHover As Boolean = False
    Dim mbMousePress As Boolean = False

    ''' <summary>
    ''' Invalidate followed by Update repaints at once, before the base raises MouseEnter;
    ''' OnMouseLeave does the same.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        mbMouseHover = True
        Me.Invalidate()
        Me.Update()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        mbMouseHover = False
        Me.Invalidate()
        Me.Update()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Setting True raises Click through OnClick(Nothing), so handlers get Nothing as their
    ''' EventArgs. Setting False only repaints, which is how OnMouseDown releases the other buttons
    ''' in a group without raising their Click.
    ''' </summary>
    Public Property MousePress() As Boolean
        Get
            Return mbMousePress
        End Get
        Set(ByVal Value As Boolean)
            mbMousePress = Value
            Me.Invalidate()
            Me.Update()
            If Value = True Then
                Me.OnClick(Nothing)
            End If
        End Set
    End Property

    ''' <summary>
    ''' For a grouped button that is already pressed, this returns at once: no repaint, and the base
    ''' MouseDown is not raised. Otherwise, each other MITAREXToolButton under the same Parent with
    ''' the same GroupNumber is released. Example: A, B and C are in group 1 and B is down; pressing
    ''' A sets B.MousePress to False, raises A's Click once, and marks A pressed. Parent must be set
    ''' for the loop to run.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        If Me.GroupNumber > 0 Then
            If mbMousePress Then
                Exit Sub
            End If
            For Each eControl As Control In Me.Parent.Controls
                If Not eControl.Equals(Me) Then
                    If TypeOf eControl Is MITAREXToolButton Then
                        Dim tButton As MITAREXToolButton
                        tButton = CType(eControl, MITAREXToolButton)
                        If tButton.GroupNumber = Me.GroupNumber Then
                            tButton.MousePress = False
                        End If
                    End If
                End If
            Next
            Me.OnClick(Nothing)
        End If
        mbMousePress = True
        Me.Invalidate()
        Me.Update()
        MyBase.OnMouseDown(mevent)

    End Sub

    ''' <summary>
    ''' Only ungrouped buttons (GroupNumber zero or less) pop back up here. A grouped button stays
    ''' pressed until another member of its group is pressed, and its base MouseUp is skipped.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        If Me.GroupNumber <= 0 Then
            mbMousePress = False
            Me.Invalidate()
            Me.Update()
            MyBase.OnMouseUp(mevent)
        End If
    End Sub

    ''' <summary>
    ''' Any exception while drawing is swallowed, so a failed paint leaves a partly drawn button.
    ''' With no working bitmap, only the background is drawn, with no caption and no edge lines.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        Dim bIsLarge As Boolean = False
        Try
            MyBase.OnPaintBackground(pe)

            If moImageBitmap Is Nothing Then Exit Sub

            Using ia As New System.Drawing.Imaging.ImageAttributes()
                ' Every pixel that matches the top-left pixel's colour is drawn transparent.
                ia.SetColorKey(moImageBitmap.GetPixel(0, 0), moImageBitmap.GetPixel(0, 0))

                ' CInt rounds halves to even. A 41-pixel-wide button with a 32-pixel image gives
                ' (41 - 32) / 2 = 4.5, which becomes 4.
                Dim iLeft As Integer = CInt((Me.Width - moImageBitmap.Width) / 2)
                Dim iTop As Integer = CInt((Me.Height - moImageBitmap.Height) / 2)

                ' Every image is centred. Images wider than 20 pixels count as large. They are
                ' moved 5 pixels up when there is a caption, and get the white highlight on hover.
                bIsLarge = moImageBitmap.Width > 20

                Dim rLocation As Rectangle
                If Me.Text.Length > 0 Then
                    If bIsLarge Then
                        iTop -= 5
                    End If

                End If
                If bIsLarge Then
                    rLocation = New Rectangle(iLeft, iTop, moImageBitmap.Width, moImageBitmap.Height)
                Else
                    rLocation = New Rectangle(iLeft, iTop, moImageBitmap.Width, moImageBitmap.Height)
                End If

                pe.Graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                ' Picture returns the same working bitmap whose size is used above. Image
                ' placement ignores ImageAlign and PictureAlignment: it is always centred.
                pe.Graphics.DrawImage(Me.Picture, rLocation, 0, 0, moImageBitmap.Width, moImageBitmap.Height, System.Drawing.GraphicsUnit.Pixel, ia)
            End Using

            If Me.Text.Length > 0 Then
                ' The caption band is 12 pixels high, starts 15 pixels above the bottom and spans
                ' the full width. At Height 48 it covers y 33 to 45. It is always drawn in black,
                ' whatever ForeColor is.
                Dim flLocation As Integer = Me.Height - 15
                Using strFormat As System.Drawing.StringFormat = System.Drawing.StringFormat.GenericTypographic
                    strFormat.Alignment = StringAlignment.Center
                    Dim rTextLocation As RectangleF = New RectangleF(0, flLocation, Me.Width, 12)
                    pe.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, rTextLocation, strFormat)
                End Using
            End If

            ' Pressed draws gray lines on the left and top edges. Hover draws gray on the right
            ' and bottom, and also white on the left and top for images wider than 20 pixels.
            If mbMousePress Then
                pe.Graphics.DrawLine(System.Drawing.Pens.Gray, 0, 0, 0, Me.Height)
                pe.Graphics.DrawLine(System.Drawing.Pens.Gray, 0, 0, Me.Width, 0)

            Else
                If mbMouseHover Then
                    pe.Graphics.DrawLine(System.Drawing.Pens.Gray, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1)
                    pe.Graphics.DrawLine(System.Drawing.Pens.Gray, 0, Me.Height - 1, Me.Width - 1, Me.Height - 1)

                    If bIsLarge Then
                        pe.Graphics.DrawLine(System.Drawing.Pens.White, 0, 0, 0, Me.Height - 1)
                        pe.Graphics.DrawLine(System.Drawing.Pens.White, 0, 0, Me.Width - 1, 0)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

#Region " Public Properties And Methods  "

    Public Enum ButtonTypes
        CommandButton
        PushButton
    End Enum

    ''' <summary>
    ''' Reads always return 0, and written values are discarded.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Enabling restores the last enabled copy of Picture. Disabling shows PictureDisabled, which
    ''' must be a Bitmap or Nothing for the cast to succeed; with Nothing, OnPaint draws only the
    ''' background. A PictureDisabled assigned while the button is disabled shows only after Enabled
    ''' is set again.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
            If Value Then
                moImageBitmap = moEnabledImageBitmap
            Else
                moImageBitmap = CType(moPictureDisabled, Bitmap)
            End If
            Me.Refresh()
        End Set
    End Property

    Dim moPictureDisabled As System.Drawing.Image
    <System.ComponentModel.Browsable(False)> _
    Public Property PictureDisabled() As System.Drawing.Image
        Get
            Return moPictureDisabled
        End Get
        Set(ByVal Value As System.Drawing.Image)
            moPictureDisabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike MousePress, this sets the pressed flag without repainting and without raising Click.
    ''' </summary>
    Dim mbValue As Boolean
    <System.ComponentModel.Browsable(False)> _
    Public Property Value() As Boolean
        Get
            Return mbValue
        End Get
        Set(ByVal Value As Boolean)
            mbValue = Value
            mbMousePress = Value
        End Set
    End Property

    ''' <summary>
    ''' Routes to Picture, so the base Image is never set through this property.
    ''' </summary>
    Public Overloads Property Image() As System.Drawing.Image
        Get
            Return Picture
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Picture = Value
        End Set
    End Property

    ''' <summary>
    ''' Both bitmaps start at 1x1, so OnPaint's GetPixel(0, 0) has a pixel before any picture is
    ''' assigned. The first is the bitmap shown now; the second keeps the enabled image for Enabled
    ''' to restore.
    ''' </summary>
    Dim moImageBitmap As New System.Drawing.Bitmap(1, 1)
    Dim moEnabledImageBitmap As New System.Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' A non-null value is copied into a new Bitmap, so the caller keeps ownership of the passed
    ''' image. The previous enabled copy and the previous working bitmap are disposed unless
    ''' PictureDisabled or the new enabled copy still points at them. Setting Nothing clears only
    ''' the working bitmap, so a later Enabled = True shows the last picture again. Setting a
    ''' picture while disabled shows the new enabled image at once.
    ''' </summary>
    Public Property Picture() As System.Drawing.Image
        Get
            Return moImageBitmap
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Dim oldImage As Bitmap = moImageBitmap
            If Value Is Nothing Then
                moImageBitmap = Nothing
            Else
                moImageBitmap = New Bitmap(Value)
                If moEnabledImageBitmap IsNot Nothing AndAlso moEnabledImageBitmap IsNot moPictureDisabled Then moEnabledImageBitmap.Dispose()
                moEnabledImageBitmap = CType(moImageBitmap.Clone, Bitmap)
            End If
            If oldImage IsNot Nothing AndAlso oldImage IsNot moEnabledImageBitmap AndAlso oldImage IsNot moPictureDisabled Then oldImage.Dispose()
        End Set
    End Property

    ''' <summary>
    ''' Both initialization hooks do nothing.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    Dim moTagVariant As Object = Nothing
    <System.ComponentModel.Browsable(False)> _
    Public Property TagVariant() As Object
        Get
            Return moTagVariant
        End Get
        Set(ByVal Value As Object)
            moTagVariant = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts between ControlAlignments and ImageAlign by name. Alignments the getter cannot
    ''' match, and any unknown value in the setter, map to the centre.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property PictureAlignment() As ControlAlignments
        Get
            Select Case Me.ImageAlign
                Case System.Drawing.ContentAlignment.BottomCenter
                    Return ControlAlignments.CenterBottom
                Case System.Drawing.ContentAlignment.BottomLeft
                    Return ControlAlignments.LeftBottom
                Case System.Drawing.ContentAlignment.BottomRight
                    Return ControlAlignments.RightBottom
                Case System.Drawing.ContentAlignment.MiddleCenter
                    Return ControlAlignments.CenterMiddle
                Case System.Drawing.ContentAlignment.MiddleLeft
                    Return ControlAlignments.LeftMiddle
                Case System.Drawing.ContentAlignment.MiddleRight
                    Return ControlAlignments.RightMiddle

                Case System.Drawing.ContentAlignment.TopCenter
                    Return ControlAlignments.CenterTop
                Case System.Drawing.ContentAlignment.TopLeft
                    Return ControlAlignments.LeftTop
                Case System.Drawing.ContentAlignment.TopRight
                    Return ControlAlignments.RightTop
            End Select
            Return ControlAlignments.CenterMiddle
        End Get
        Set(ByVal Value As ControlAlignments)
            Select Case Value
                Case ControlAlignments.CenterBottom
                    Me.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
                Case ControlAlignments.CenterMiddle
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                Case ControlAlignments.CenterTop
                    Me.ImageAlign = System.Drawing.ContentAlignment.TopCenter
                Case ControlAlignments.LeftBottom
                    Me.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
                Case ControlAlignments.LeftMiddle
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                Case ControlAlignments.LeftTop
                    Me.ImageAlign = System.Drawing.ContentAlignment.TopLeft
                Case ControlAlignments.RightBottom
                    Me.ImageAlign = System.Drawing.ContentAlignment.BottomRight
                Case ControlAlignments.RightMiddle
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
                Case ControlAlignments.RightTop
                    Me.ImageAlign = System.Drawing.ContentAlignment.TopRight
                Case Else
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Zero or less marks an independent button; a positive value joins the group with that number
    ''' under the same parent.
    ''' </summary>
    Dim miGroupNumber As Integer = 0
    <System.ComponentModel.Browsable(False)> _
    Public Property GroupNumber() As Integer
        Get
            Return miGroupNumber
        End Get
        Set(ByVal Value As Integer)
            miGroupNumber = Value
        End Set
    End Property

    Dim mbGroupAllowAllUp As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property GroupAllowAllUp() As Boolean
        Get
            Return mbGroupAllowAllUp
        End Get
        Set(ByVal Value As Boolean)
            mbGroupAllowAllUp = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored and returned only; the getter returns by assigning the property name.
    ''' </summary>
    Dim menButtonTypes As ButtonTypes = ButtonTypes.CommandButton
    Public Property ButtonType() As ButtonTypes
        Get
            ButtonType = menButtonTypes
        End Get
        Set(ByVal Value As ButtonTypes)
            menButtonTypes = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns nothing, so it yields the enum default FollowOS (0), and the setter
    ''' discards its value. Font3D below behaves the same way with NoneFont3D.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ButtonStyle() As ButtonStyleConstants
        Get

        End Get
        Set(ByVal Value As ButtonStyleConstants)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Font3D() As Font3DConstants
        Get

        End Get
        Set(ByVal Value As Font3DConstants)

        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property, so calls made through a Control reference reach the base instead.
    ''' The getter returns the last value assigned here, even if the base visibility has changed
    ''' since.
    ''' </summary>
    Dim mbVisible As Boolean = True
    Public Shadows Property Visible() As Boolean
        Get
            Visible = mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

#End Region

End Class

Public Enum ButtonStyleConstants
    FollowOS
    Win95
    Win3X
    ActiveBorders
    Borderless
End Enum
Public Enum Font3DConstants
    NoneFont3D
    RaisedLight
    RaisedHeavy
    InsetLight
    InsetHeavy
    DropShadow
End Enum
''' <summary>
''' Member order differs from System.Drawing.ContentAlignment, so the two convert by name in
''' PictureAlignment, never by numeric value.
''' </summary>
Public Enum ControlAlignments
    LeftBottom
    LeftMiddle
    LeftTop
    CenterBottom
    CenterMiddle
    CenterTop
    RightBottom
    RightMiddle
    RightTop
End Enum

''' <summary>
''' Events with ByRef parameters let a handler change the key, button, shift or coordinate values
''' that the raiser then reads back.
''' </summary>
Public Interface IListBoxEvents

    Event LBItemDblClick(ByVal sender As Object, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)

    Event LBMouseMove(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

    Event LBKeyDownEvent(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)

    Event LBKeyUpEvent(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)

    Event LBDragDrop(ByVal sender As Object, ByRef Source As Object, ByRef x As Single, ByRef y As Single)

    Event LBMouseDown(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

    Event LBItemClick(ByVal sender As Object, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)

    Event LBClick(ByVal sender As Object)

    Event LBMouseUp(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

    Event LBDragStarting(ByVal sender As Object, ByVal Button As Short, ByVal Shift As Short)

    Event LBColumnsReordered(ByVal sender As Object)

    Event LBColumnSize(ByVal sender As Object)

    Event LBCaretChange(ByVal sender As Object, ByVal Index As Integer)


End Interface

Public Enum IconSizeEnum
    XS
    S
    M
    L
    XL
End Enum
