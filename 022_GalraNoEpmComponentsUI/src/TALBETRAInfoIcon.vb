' Shows an information icon that displays a custom-drawn tooltip on hover or click. On Load the
' tooltip is switched to owner drawing and SetupIcon takes the icon image and the control size
' from IconSize, so IconSize must be set before the control loads. The Popup and Draw handlers use
' the same font, so the measured size matches the drawn text. That font is disposed together with
' the control.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Image
Imports System.Windows.Forms.ToolTip
Imports System.ComponentModel

Public Class TALBETRAInfoIcon

    Private resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TALBETRAInfoIcon))
    Private _toolTipMessage As String
    ''' <summary>
    ''' Display time in milliseconds passed to ToolTip.Show.
    ''' </summary>
    Private _toolTipDisplayDuration As Integer = 32000
    Private Const _minimumToolTipDisplayDuration As Integer = 5000
    Private ReadOnly _toolTipFont As Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private _anchorStyleTop As Boolean
    Public Property IconSize As IconSizeEnum = IconSizeEnum.L

    ''' <summary>
    ''' Maps each size option to both the icon bitmap size and the control size; a value missing
    ''' here is rejected in SetupIcon.
    ''' </summary>
    Private ReadOnly _IconSizePicker As Dictionary(Of IconSizeEnum, Size) = New Dictionary(Of IconSizeEnum, Size) From
            {
                {IconSizeEnum.XS, New Size(16, 12)},
                {IconSizeEnum.S, New Size(24, 26)},
                {IconSizeEnum.L, New Size(28, 30)}
            }

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TALBETRAInfoIcon_Load() Handles MyBase.Load
        ToolTipInfo.OwnerDraw = True
        ToolTipInfo.BackColor = Color.White
        SetupIcon()
    End Sub

    Private Sub TALBETRAInfoIcon_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        _toolTipFont.Dispose()
    End Sub

    Private Sub imgIcon_MouseHover(sender As Object, e As EventArgs) Handles imgIcon.MouseHover
        If Not Focused Then
            Focus()
        End If

        ShowToolTipMessage()
    End Sub

    ''' <summary>
    ''' Hides the tooltip for the control that raised the event, which here is imgIcon.
    ''' </summary>
    Private Sub imgIcon_MouseLeave(sender As Object, e As EventArgs) Handles imgIcon.MouseLeave
        Dim tempPic As Control = CType(sender, Control)
        ToolTipInfo.Hide(tempPic)
    End Sub

    Private Sub imgIcon_Click(sender As Object, e As EventArgs) Handles imgIcon.Click
        ShowToolTipMessage()
    End Sub

    Private Sub ToolTipInfo_Popup(sender As Object, e As PopupEventArgs) Handles ToolTipInfo.Popup
        ' Sizes the popup from the text measured in the custom font, so the owner-drawn text fits
        ' the box.
        e.ToolTipSize = TextRenderer.MeasureText(ToolTipMessage, _toolTipFont)
    End Sub

    Private Sub ToolTipInfo_Draw(sender As Object, e As DrawToolTipEventArgs) Handles ToolTipInfo.Draw
        'Draw the background and plain text.  
        e.DrawBackground()
        ' Text is drawn at offset (2, 2) in the same font used for measuring in the Popup handler.
        e.Graphics.DrawString(e.ToolTipText, _toolTipFont, Brushes.Black, New Point(2, 2))
        e.DrawBorder()
    End Sub

    Private Sub SetupIcon()
        imgIcon.Cursor = Cursors.Hand
        imgIcon.Name = "imgInfoIcon"
        imgIcon.SizeMode = PictureBoxSizeMode.AutoSize
        imgIcon.TabStop = False

        'Toop Tip needs set here because the image icon is not on the SM form.
        ToolTipInfo.SetToolTip(imgIcon, ToolTipMessage)
        ' ShowAlways lets the tooltip appear even when the form is inactive, and zero delays show
        ' it at once.
        ToolTipInfo.ShowAlways = True
        ToolTipInfo.InitialDelay = 0
        ToolTipInfo.ReshowDelay = 0

        ' E.g. IconSizeEnum.S gives a 24 by 26 image and resizes the whole control to 24 by 26; an
        ' unlisted value leaves the image unset and shows a message box.
        If _IconSizePicker.ContainsKey(IconSize) Then
            imgIcon.Image = PlaceholderImages.InfoIcon(_IconSizePicker(IconSize))
            Me.Size = _IconSizePicker(IconSize)
        Else
            MessageBox.Show("Invalid icon size passed.")
        End If
    End Sub

    Private Sub ShowToolTipMessage()
        ' Reads the current ToolTipMessage, so a message changed after Load still appears here,
        ' while the hover text registered in SetupIcon keeps the Load-time value.
        ToolTipInfo.Show(ToolTipMessage, imgIcon, New Point(30, 30), ToolTipDisplayDuration)
    End Sub

    Public Property ToolTipMessage() As String
        Get
            Return _toolTipMessage
        End Get
        Set(ByVal value As String)
            _toolTipMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Setting false does not clear an anchor set earlier; only true changes imgIcon.Anchor.
    ''' </summary>
    Public WriteOnly Property AnchorStyleTop() As Boolean
        Set(ByVal value As Boolean)
            _anchorStyleTop = value
            If _anchorStyleTop Then
                imgIcon.Anchor = AnchorStyles.Top
            End If
        End Set
    End Property

    Private Property ToolTipDisplayDuration() As Integer
        Get
            Return _toolTipDisplayDuration
        End Get
        Set
            ' Clamps to at least 5000 ms: 2000 becomes 5000, while 8000 stays 8000.
            _toolTipDisplayDuration = CInt(IIf(Value > _minimumToolTipDisplayDuration, Value, _minimumToolTipDisplayDuration))
        End Set
    End Property

End Class
