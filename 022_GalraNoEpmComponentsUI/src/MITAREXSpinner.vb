''' <summary>
''' A NumericUpDown limited to 0 through 999999 that adds VB6-style members and a nested item list.
''' MaxValue and MinValue change the base bounds while a flag makes OnValueChanged skip raising the
''' event, because moving a bound can move Value. ListItems exposes one collection of Text/Key items
''' per spinner, filled through its Add overload. Visible follows the same pattern as the scroll
''' bar.
''' </summary>
Public Class MITAREXSpinner
    Inherits System.Windows.Forms.NumericUpDown

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        MyBase.Minimum = New Decimal(0)
        ' The Decimal array constructor takes low, middle and high 32-bit words plus a flags word;
        ' here the low word is 999999 and the scale and sign are 0, so the maximum is 999999.
        MyBase.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The background is painted before the base paint, so the control's surface is drawn
        ' first.
        MyBase.OnPaintBackground(e)
        MyBase.OnPaint(e)
    End Sub

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CtlText() As String
        Get
            ' A Value of 5 gives "5".
            Return Me.Value.ToString()
        End Get
        Set(ByVal Value As String)
            ' CInt rounds text such as "12.6" to 13 and throws on non-numeric text. The
            ' NumericUpDown Value setter throws ArgumentOutOfRangeException when the number is
            ' outside Minimum and Maximum, for example "1000000".
            Me.Value = CInt(Value)
        End Set
    End Property

    Dim mbIgnoreValueChangedEvent As Boolean = False

    Public Property MaxValue() As Decimal
        Get
            Return MyBase.Maximum
        End Get
        Set(ByVal value As Decimal)
            ' If Maximum drops below Value, the base control lowers Value to the new bound. For
            ' example, Value 50 with MaxValue 20 becomes 20, and because of the flag no
            ' ValueChanged event reaches handlers.
            mbIgnoreValueChangedEvent = True
            MyBase.Maximum = value
            mbIgnoreValueChangedEvent = False
        End Set
    End Property

    Public Property MinValue() As Decimal
        Get
            Return MyBase.Minimum
        End Get
        Set(ByVal value As Decimal)
            mbIgnoreValueChangedEvent = True
            ' In the same way, a higher Minimum raises Value to the new bound without the event
            ' being raised.
            MyBase.Minimum = value
            mbIgnoreValueChangedEvent = False
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property LockEdit() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CurrentPosition() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' ValueChanged is passed on only while the flag is False, so it stays silent during MaxValue
    ''' and MinValue changes.
    ''' </summary>
    Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
        'prevent event raised during internal ops
        If mbIgnoreValueChangedEvent = False Then
            MyBase.OnValueChanged(e)
        End If
    End Sub

    Public Sub Clear()


    End Sub

    Public Function IsItemInList(ByVal sMatch As String) As Boolean

    End Function

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ListItems() As MITAREXSpinnerListItems
        Get
            Return mListItems
        End Get
    End Property

    ''' <summary>
    ''' The collection is created with the spinner, and ListItems returns this same instance each
    ''' time.
    ''' </summary>
    Private mListItems As New MITAREXSpinnerListItems

    Public Class MITAREXSpinnerListItems
        Inherits System.Collections.Generic.List(Of MITAREXSpinner.MITAREXSpinnerListItem)

        ''' <summary>
        ''' Shadows hides List.Add by name. The method builds an item from the text and key and
        ''' appends it to the end.
        ''' </summary>
        Public Shadows Sub Add(ByVal iIndex As Integer, ByVal sText As String, ByVal sKey As String)
            Dim li As New MITAREXSpinner.MITAREXSpinnerListItem
            li.Text = sText
            li.Key = sKey
            MyBase.Add(li)
        End Sub
    End Class

    Public Class MITAREXSpinnerListItem
        Public Text As String
        Public Key As String
    End Class

    Public Sub Refill()

    End Sub

    Private mbVisible As Boolean = True

    ''' <summary>
    ''' Same pattern as MITAREXScroll.Visible.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored before the base Visible is set, so the getter reports the
            ' requested state.
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property
End Class
