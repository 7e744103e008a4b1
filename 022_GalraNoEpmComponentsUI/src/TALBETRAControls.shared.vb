' Supplies label, check box and radio button controls that fix their FlatStyle and background
' handling, plus a label that paints its own gradient and text. The base label and the transparent
' label implement ISupportInitialize with empty BeginInit and EndInit, so designer code can call
' them without effect. The check box uses EndInit to end a loading phase in which check-state
' events are held back. The classes share no state, and each is used on its own.
Imports System.Drawing.Drawing2D

#Region " Base Classes for Controls in TALBETRA "
Public Class MITAREXBaseLabel
    Inherits Label
    Implements System.ComponentModel.ISupportInitialize

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

End Class
#End Region

#Region " Standard 3 D label "
''' <summary>
''' Label drawn by the system renderer; FlatStyle is set once in the constructor and can still be
''' changed afterwards.
''' </summary>
Public Class MITAREXLabel
    Inherits MITAREXBaseLabel
    Public Sub New()
        Me.FlatStyle = FlatStyle.System
    End Sub

    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            ' Transparent is swapped for the system control colour, so a request for a see-through
            ' background gives an opaque one; any other colour passes through unchanged.
            If value = Color.Transparent Then value = SystemColors.Control
            MyBase.BackColor = value
        End Set
    End Property
End Class
#End Region


#Region " Transparent label "
''' <summary>
''' Label whose background stays transparent: UserPaint plus SupportsTransparentBackColor let the
''' parent show through, and both paint overrides draw nothing.
''' </summary>
Public Class MITAREXTransparentLabel
    Inherits Label
    Implements System.ComponentModel.ISupportInitialize

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    Public Sub New()
        Me.FlatStyle = FlatStyle.Standard
        Me.BackColor = Color.Transparent
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' Ignore the Erase Background event.
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Shadows rather than overrides, so the forced value applies only when the control is used
    ''' through this type; any assigned colour is discarded and Transparent is stored instead.
    ''' </summary>
    Public Shadows Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Color.Transparent
        End Set
    End Property

    ''' <summary>
    ''' Likewise pins FlatStyle to Standard whatever value is passed.
    ''' </summary>
    Public Shadows Property FlatStyle() As FlatStyle
        Get
            Return MyBase.FlatStyle
        End Get
        Set(ByVal Value As FlatStyle)
            MyBase.FlatStyle = FlatStyle.Standard
        End Set
    End Property
End Class
#End Region

#Region " Gradient label "
''' <summary>
''' Label that fills its client area with a two-colour linear gradient, black to blue by default,
''' then draws its text over it.
''' </summary>
Public Class MITAREXGradientLabel
    Inherits MITAREXBaseLabel

    Dim mclr1 As Color = Color.Black
    Dim mclr2 As Color = Color.Blue
    Dim mbVisible As Boolean = True

    Public Sub New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    ''' <summary>
    ''' Base painting runs first and the gradient then covers the whole client rectangle, so only
    ''' the text drawn afterwards shows on top of it.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' Build solid gradient brush.
        Using brush As New LinearGradientBrush( _
            ClientRectangle, mclr1, mclr2, _
                2.0F, False)
            ' The 2-degree angle makes the gradient run almost horizontally, from Color1 on the
            ' left to Color2 on the right.
            e.Graphics.FillRectangle(brush, ClientRectangle)
        End Using
        ' Build Standard Text format.
        Dim sf As StringFormat = StringFormat.GenericTypographic
        ' Alignment is "Middle Left".
        sf.LineAlignment = StringAlignment.Center
        ' Only two TextAlign values are mapped: MiddleLeft gives Near and MiddleCenter gives
        ' Center, while every other value, e.g. TopLeft, falls to Far; vertical placement is
        ' always centred.
        If TextAlign = ContentAlignment.MiddleLeft Then _
            sf.Alignment = StringAlignment.Near Else _
        If TextAlign = ContentAlignment.MiddleCenter Then _
            sf.Alignment = StringAlignment.Center Else _
            sf.Alignment = StringAlignment.Far

        ' Color fill via brush.
        Using brush As New SolidBrush(ForeColor)
            e.Graphics.DrawString(Text, Font, brush, ClientRectangle, sf)
        End Using
        sf.Dispose()

    End Sub

    ''' <summary>
    ''' Overloads hides the base Visible: the value is cached in mbVisible and also passed to the
    ''' base so the control really shows or hides, and the getter returns the cached value even
    ''' while a hidden parent makes the base property false.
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

    ''' <summary>
    ''' Write-only and without Invalidate, so a new colour appears only at the next repaint.
    ''' </summary>
    Public WriteOnly Property Color1() As Color
        Set(ByVal value As Color)
            mclr1 = value
        End Set
    End Property

    Public WriteOnly Property Color2() As Color
        Set(ByVal value As Color)
            mclr2 = value
        End Set
    End Property
End Class
#End Region

#Region " Check Box "

''' <summary>
''' Check box that forwards CheckStateChanged only after EndInit has run.
''' </summary>
Public Class MITAREXCheckBox
    Inherits CheckBox
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' True from construction until EndInit; while set, check-state changes made during designer
    ''' initialisation raise no event.
    ''' </summary>
    Dim mbLoading As Boolean = True

    Public Sub New()
        Me.FlatStyle = FlatStyle.System
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        ' FlatStyle is reapplied so any style assigned between construction and EndInit is
        ' overridden.
        Me.FlatStyle = FlatStyle.System
        mbLoading = False

    End Sub

    Protected Overrides Sub OnCheckStateChanged(ByVal e As System.EventArgs)
        If mbLoading = False Then
            MyBase.OnCheckStateChanged(e)
        End If
    End Sub

End Class

#End Region

#Region " Option Button "

''' <summary>
''' Radio button kept at the system FlatStyle; EndInit reapplies it after designer initialisation,
''' overriding any style set there.
''' </summary>
Public Class MITAREXRadioButton
    Inherits RadioButton
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New()
        Me.FlatStyle = FlatStyle.System
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        Me.FlatStyle = FlatStyle.System
    End Sub
End Class
#End Region
