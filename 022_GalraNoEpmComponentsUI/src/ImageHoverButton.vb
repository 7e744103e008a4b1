''' <summary>
''' A PictureBox that works as an image button. The normal picture lives in the base
''' BackgroundImage; it is swapped for the hover picture while the mouse is inside and restored when
''' the mouse leaves. Image, BackgroundImage and ImageReg all go through ImageReg's setter, which
''' also resizes the control to the picture while AutoSize is on. OnPaint draws in a fixed order:
''' the base background first, then the caption with its own font, colour and offsets, then the
''' foreground picture over the caption.
''' </summary>
Public Class ImageHoverButton
    Inherits PictureBox

    Private mimgReg As Image = Nothing
    Private mimgHover As Image = Nothing
    Private mimgForeground As Image = Nothing
    Private mtext As String
    Private mfnt As Font = New Font("Arial", 13, FontStyle.Regular)
    Private mclrFore As Color = Color.Black
    ''' <summary>
    ''' OnPaint uses this format for the caption; the constructor centres it both ways, so the
    ''' caption sits in the middle of the offset rectangle.
    ''' </summary>
    Private mformat As StringFormat = StringFormat.GenericDefault
    ''' <summary>
    ''' The defaults move the caption 1 pixel left and 2 pixels down, because OnPaint uses the
    ''' offsets as the origin of a rectangle the size of the client area.
    ''' </summary>
    Private miOffsetX As Integer = -1
    Private miOffsetY As Integer = 2
    Private mbAutoSize As Boolean = True


    Public Sub New()
        mformat.Alignment = StringAlignment.Center
        mformat.LineAlignment = StringAlignment.Center

        'Buttons with image works good for me without using backgroundimage, just image
        MyBase.BackgroundImageLayout = ImageLayout.None

        'for AutoDoubleBuffering
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWMPaint, True)
    End Sub

    Public Overloads Property Font() As Font
        Get
            Return mfnt
        End Get
        Set(ByVal value As Font)
            mfnt = value
        End Set
    End Property

    Public Overloads Property ForeColor() As Color
        Get
            Return mclrFore
        End Get
        Set(ByVal value As Color)
            mclrFore = value
        End Set
    End Property

    Public Property OffsetX() As Integer
        Get
            Return miOffsetX
        End Get
        Set(ByVal value As Integer)
            miOffsetX = value
        End Set
    End Property

    Public Property OffsetY() As Integer
        Get
            Return miOffsetY
        End Get
        Set(ByVal value As Integer)
            miOffsetY = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        MyBase.OnPaint(pe)

        '--> Add Text
        If Not String.IsNullOrEmpty(mtext) Then
            ' Only the origin moves and the client size stays. With a 100x30 client and offsets
            ' (-1, 2), the text is centred in (-1, 2, 100, 30), so its bottom 2 pixels fall
            ' outside the control.
            Dim rgBound As Rectangle = ClientRectangle
            rgBound.Location = New Point(miOffsetX, miOffsetY)

            Using sbrText As New SolidBrush(mclrFore)
                pe.Graphics.DrawString(mtext, mfnt, sbrText, rgBound, mformat)
            End Using
        End If

        '--> Add ImageForeground
        If ImageForeground IsNot Nothing Then
            ' The picture is centred with a fixed nudge of 2 left and 1 down. CInt rounds halves
            ' to even, so a 101-wide control and a 40-wide picture give 61/2 = 30.5, rounded to
            ' 30, minus 2 = 28. The cast needs the picture to be a Bitmap.
            Dim imgSrcSize As Size = CType(ImageForeground, Bitmap).Size
            pe.Graphics.DrawImage(ImageForeground,
                                  CInt((Width - imgSrcSize.Width) / 2) - 2,
                                  CInt((Height - imgSrcSize.Height) / 2) + 1,
                                  imgSrcSize.Width, imgSrcSize.Height)
        End If

    End Sub

    ''' <summary>
    ''' A read returns whatever the base currently shows, which is the hover picture while the mouse
    ''' is over; ImageReg returns the normal one.
    ''' </summary>
    Public Shadows Property Image() As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As Image)
            ImageReg = value
        End Set
    End Property

    Public Shadows Property BackgroundImage() As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As Image)
            ImageReg = value
        End Set
    End Property

    ''' <summary>
    ''' This flag is kept in its own field and never touches the base AutoSize; the ImageReg setter
    ''' reads it to decide whether to resize.
    ''' </summary>
    Public Overrides Property AutoSize() As Boolean
        Get
            Return mbAutoSize
        End Get
        Set(ByVal value As Boolean)
            mbAutoSize = value
        End Set
    End Property

    Public Property ImageReg() As Image
        Get
            Return mimgReg
        End Get
        Set(ByVal value As Image)
            mimgReg = value
            'This will not work with BackgroundImage proeprty or it will cause recusive, then not working.
            'So use MyBase.BackgroundImage here
            MyBase.BackgroundImage = value
            If value IsNot Nothing Then
                ' Resizing happens only for a non-null picture, so clearing the image keeps the
                ' current size; the cast needs the picture to be a Bitmap.
                If AutoSize Then Size = CType(MyBase.BackgroundImage, Bitmap).Size
            End If
        End Set
    End Property

    Public Property ImageHover() As Image
        Get
            Return mimgHover
        End Get
        Set(ByVal value As Image)
            mimgHover = value
        End Set
    End Property

    Public Property ImageForeground() As Image
        Get
            Return mimgForeground
        End Get
        Set(ByVal value As Image)
            mimgForeground = value
        End Set
    End Property

    ''' <summary>
    ''' This text is kept apart from the base Text, so only OnPaint shows it, and the setter does
    ''' not itself request a repaint.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return mtext
        End Get
        Set(ByVal value As String)
            mtext = value
        End Set
    End Property


    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        ' Without a hover picture the normal one stays up.
        If mimgHover IsNot Nothing Then MyBase.BackgroundImage = mimgHover
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' The ImageReg picture is restored in every case, including Nothing when no normal picture
        ' was set.
        MyBase.BackgroundImage = mimgReg
    End Sub

End Class
