''' <summary>
''' A ComboBox drawn as a plain text box (Simple style, one-pixel drop-down height) that offers a
''' small masked-edit surface: text goes in and out through CtlText and GetEditText, Mask always
''' reads back a single space and ignores assignments, and BeginInit/EndInit do nothing.
''' </summary>
Public Class MITAREXDropDownEdit
    Inherits ComboBox
    Implements System.ComponentModel.ISupportInitialize

    Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event KeyPressEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyDownEvent As KeyEventHandler
    Private mbVisible As Boolean = True


    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    Public Sub New()
        DropDownStyle = ComboBoxStyle.Simple
        DropDownHeight = 1
    End Sub

    Public Property Mask() As String
        Get
            Return " "
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' maskMode is ignored, so every mode returns Text exactly as shown.
    ''' </summary>
    Public Function GetEditText(ByVal maskMode As Constants_MaskMode) As String
        Return Me.Text
    End Function

    <System.ComponentModel.Browsable(False)>
    Public Property CtlText() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Enum Constants_MaskMode
        ssMaskModeRaw = 0
    End Enum

    ''' <summary>
    ''' Overloads hides the base Visible, so only calls made through this type update mbVisible; the
    ''' getter returns the last value assigned here, not whether the control is actually on screen.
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
