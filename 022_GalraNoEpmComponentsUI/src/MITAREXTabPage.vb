' A Panel subclass that stands for one tab of a MITAREXTabControl and keeps that tab's settings,
' such as image, alignment, appearance, image key and index, in plain fields hidden from the
' designer and from serialization. Once an UltraTabPageControl is assigned through TabPage, Text
' and Visible pass their values on to that control's Tab. TCParent links the page back to its
' owning control. Visible marks that owner as Processing while the change runs, and the owner's
' CanSize decides whether size changes are kept.
Option Strict On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports Infragistics.Win.UltraWinTabControl

<Serializable()> _
Public Class MITAREXTabPage
    Inherits Panel
    Implements System.ComponentModel.ISupportInitialize
    Private mimgTab As Image = Nothing
    Private miAlign As Integer
    Private miAppearance As Integer = 0
    Private mbVisible As Boolean = True
    Private msText As String
    ''' <summary>
    ''' Stays Nothing until TabPage is set; from then on, Text reads and writes the Infragistics
    ''' tab's own text.
    ''' </summary>
    Private moTabPage As UltraTabPageControl
    Private msImageKey As String = String.Empty
    Private miImageIndex As Integer = -1
    Private moParent As MITAREXTabControl = Nothing
    Private mbLoading As Boolean = False
    ''' <summary>
    ''' Last size given through the Size property; OnSizeChanged snaps back to it when the parent
    ''' does not allow sizing.
    ''' </summary>
    Private miSize As Size

    ''' <summary>
    ''' Both methods are empty, so designer code that calls BeginInit/EndInit works but does not
    ''' touch IsLoading.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabImage() As Image
        Get
            Return mimgTab
        End Get
        Set(ByVal Value As Image)
            mimgTab = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Align() As Integer
        Get
            Return miAlign
        End Get
        Set(ByVal Value As Integer)
            miAlign = Value
        End Set
    End Property
    ''' <summary>
    ''' The empty getter always returns False, and assigned values are dropped.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property UseVisualStyleBackColor() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Appearance() As Integer
        Get
            Return miAppearance
        End Get
        Set(ByVal Value As Integer)
            miAppearance = Value
        End Set
    End Property
    ''' <summary>
    ''' Shadows Panel.Visible, so setting this never hides the panel itself; it only stores the
    ''' value and shows or hides the Infragistics tab.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            ' With a parent set, this block reads moTabPage, so TabPage has to be assigned before
            ' Visible is changed on an attached page.
            If moParent IsNot Nothing Then
                ' The parent's Processing is True only while the tab's visibility changes, and is
                ' set back to False afterward.
                moParent.Processing = True
                ' The first child is moved back to Left = 0 only when a hidden tab becomes visible
                ' and its page already holds a control.
                If moTabPage.Controls.Count > 0 AndAlso moTabPage.Tab.Visible <> Value Then
                    'Reset the panel position if the tab is being reset to visible and the panel is already loaded
                    If Value Then
                        moTabPage.Controls(0).Left = 0
                    End If
                End If
                moTabPage.Tab.Visible = Value
                moParent.Processing = False
            End If
        End Set
    End Property
    Public Overrides Property Text() As String
        Get
            ' For example, setting Text = "A" before TabPage is assigned stores "A" in msText;
            ' once attached, the getter returns the tab's text instead.
            If moTabPage IsNot Nothing Then
                Return moTabPage.Tab.Text
            Else
                Return msText
            End If
        End Get
        Set(ByVal Value As String)
            msText = Value
            If moTabPage IsNot Nothing Then
                moTabPage.Tab.Text = Value
            End If
        End Set
    End Property
    Public Property Caption() As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property
    ''' <summary>
    ''' CType throws InvalidCastException for any object that is not an UltraTabPageControl; Nothing
    ''' is accepted.
    ''' </summary>
    Public WriteOnly Property TabPage() As Object
        Set(ByVal Value As Object)
            moTabPage = CType(Value, UltraTabPageControl)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ImageKey() As String
        Get
            Return msImageKey
        End Get
        Set(ByVal Value As String)
            msImageKey = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ImageIndex() As Integer
        Get
            Return miImageIndex
        End Get
        Set(ByVal iValue As Integer)
            miImageIndex = iValue
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TCParent() As MITAREXTabControl
        Get
            Return moParent
        End Get
        Set(ByVal iValue As MITAREXTabControl)
            moParent = iValue
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IsLoading() As Boolean
        Get
            Return mbLoading
        End Get
        Set(ByVal Value As Boolean)
            mbLoading = Value
        End Set
    End Property
    ''' <summary>
    ''' Overridden without calling the base, so DockChanged is never raised for this page.
    ''' </summary>
    Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
    End Sub
    Public Shadows Property Size() As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal Value As Size)
            ' miSize is stored first because setting MyBase.Size fires OnSizeChanged, and that
            ' handler compares against miSize.
            miSize = Value
            MyBase.Size = Value
        End Set
    End Property
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        'Don't allow size change after design time in EpmWorks
        If TCParent IsNot Nothing AndAlso TCParent.CanSize Then
            MyBase.OnSizeChanged(e)
        Else
            ' Any resize that does not come from Size, such as from docking or layout, is undone.
            ' If Size was never set, miSize is (0, 0) and the page shrinks to nothing. Because the
            ' size then already matches, no further size change is raised.
            MyBase.Size = miSize
        End If
    End Sub
End Class
