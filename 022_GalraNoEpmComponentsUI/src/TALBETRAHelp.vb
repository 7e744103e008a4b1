' Draws a lined notepaper background for a help note and fills title and detail labels on it.
' Mode, TitleText and HelpText only store values, and nothing changes on screen until Go is
' called. Go builds a bitmap sized to the current Width and Height, installs it as the panel
' background, then copies the texts into the labels. Mode 0 shows a title strip above the ruled
' lines; any other value hides the title and moves the detail text down.
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class TALBETRAHelp
    Inherits MITAREXReleaserControl

    ''' <summary>
    ''' Graphic and text are aliases for the two title values 0 and 1, so either pair of names
    ''' selects the same drawing.
    ''' </summary>
    Public Enum HelpMode As Integer
        ngTitleEnabled = 0
        ngTitleDisabled = 1
        Graphic = ngTitleEnabled
        text = ngTitleDisabled
    End Enum

    Private msTitleText As String
    Private msHelpText As String
    Private miMode As Integer
    Private pPic As Image = Nothing
    Private mbVisible As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Me.SetStyle(ControlStyles.Selectable, False)

    End Sub

    ''' <summary>
    ''' Held as Integer, not HelpMode; SetupControl tests only for 0, so any non-zero value, e.g. 5,
    ''' gives the untitled layout.
    ''' </summary>
    Public Property Mode() As Integer
        Get
            Return miMode
        End Get
        Set(ByVal value As Integer)
            miMode = value
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return msTitleText
        End Get
        Set(ByVal value As String)
            msTitleText = value
        End Set
    End Property

    Public Property HelpText() As String
        Get
            Return msHelpText
        End Get
        Set(ByVal value As String)
            msHelpText = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh bitmap on each call, so a later resize shows only after Go runs again.
    ''' </summary>
    Private Sub SetupControl()
        Dim iWidth As Integer
        Dim iHeight As Integer
        Const iSpacer As Integer = 12
        Dim clrPaper As Color = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer))
        Dim clrRed As Color = Color.FromArgb(CType(255, Byte), CType(CType(241, Byte), Integer), CType((13), Integer), CType((35), Integer))
        Dim clrBlue As Color = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(176, Byte), Integer))
        Dim clrGreen As Color = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(174, Byte), Integer))

        iWidth = Width
        iHeight = Height
        Dim pOldPic As Image = pPic
        ' The bitmap matches the control's current size; a zero Width or Height makes the Bitmap
        ' constructor throw.
        pPic = New Bitmap(iWidth, iHeight)
        With pPic

            Using NoteBorderPen As New Pen(clrRed), _
                    LinePen As New Pen(clrBlue), _
                    LinePen2 As New Pen(clrGreen)

                If miMode = HelpMode.ngTitleEnabled Then

                    Using g As Graphics = Graphics.FromImage(pPic)
                        Using b As New SolidBrush(clrPaper)
                            g.FillRectangle(b, 0, 0, .Size.Width, .Size.Height)
                        End Using
                        'Line # 1
                        g.DrawLine(LinePen, 0, 18, iWidth, 18)
                        g.DrawLine(LinePen2, 0, 19, iWidth, 19)
                        ' Title layout: a ruled pair at 18 and 19 frames the 18-pixel title label,
                        ' then pairs follow every 12 pixels from 30, e.g. 30, 42 and 54 for a
                        ' height of 60.
                        For i = 30 To iHeight Step iSpacer
                            g.DrawLine(LinePen, 0, i, iWidth, i)
                            g.DrawLine(LinePen2, 0, i + 1, iWidth, i + 1)
                        Next
                        ' Vertical margin line at x = 20, matching the 20-pixel left padding given
                        ' to the labels so text starts to the right of it.
                        g.DrawLine(NoteBorderPen, 20, 0, 20, iHeight)
                    End Using

                    lblTitle.Visible = True
                    lblHelpDetail.Padding = New Padding(20, 0, 0, 0)
                    lblTitle.AutoSize = False
                    lblTitle.Height = 18
                    lblTitle.Padding = New Padding(20, 0, 0, 0)

                Else
                    Using g As Graphics = Graphics.FromImage(pPic)
                        Using b As New SolidBrush(clrPaper)
                            g.FillRectangle(b, 0, 0, .Size.Width, .Size.Height)
                        End Using
                        'Line # 1
                        For i = 9 To iHeight Step iSpacer
                            ' Untitled layout starts at 9, e.g. 9, 21, 33, and the detail label's
                            ' top padding of 9 puts its text level with the first rule.
                            g.DrawLine(LinePen, 0, i, iWidth, i)
                            g.DrawLine(LinePen2, 0, i + 1, iWidth, i + 1)
                        Next
                        g.DrawLine(NoteBorderPen, 20, 0, 20, iHeight)

                    End Using
                    lblTitle.Visible = False
                    lblHelpDetail.Padding = New Padding(20, 9, 0, 0)

                End If

            End Using

        End With

        ' The new image is installed before the old one is disposed, so the panel never holds a
        ' disposed image; on the first call there is no old image.
        pnlNote.BackgroundImage = pPic
        If pOldPic IsNot Nothing Then pOldPic.Dispose()


    End Sub

    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property


    ''' <summary>
    ''' Call after setting Mode, TitleText and HelpText and after the control has its final size;
    ''' each call redraws the background and assigns both texts again.
    ''' </summary>
    Public Sub Go()
        SetupControl()
        lblHelpDetail.Text = msHelpText
        lblTitle.Text = msTitleText
    End Sub

End Class
