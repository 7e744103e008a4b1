Partial Public Class MITAREXLine
    Inherits System.Windows.Forms.Label
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Keeps the last requested value. Calls made through a Label or Control reference skip it and
    ''' leave it stale.
    ''' </summary>
    Private mbVisible As Boolean = True
    Public Overloads Property Visible() As Boolean
        Get
            Visible = mbVisible
        End Get

        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

End Class
