#Region "Imports"

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Imports System.Runtime.InteropServices


#End Region

''' <summary>
''' A header element whose context is the header passed in.
''' </summary>
Public Class GridHeaderUIElement
    Inherits Infragistics.Win.UltraWinGrid.HeaderUIElement

    Friend Sub New(ByVal parent As Infragistics.Win.UIElement, ByVal context As Infragistics.Win.UltraWinGrid.HeaderBase)
        MyBase.New(parent)

        Me.PrimaryContext = context
    End Sub

End Class

''' <summary>
''' Hooks element creation on the drop-down grid so the drop-down form can be moved to the left
''' position given by CurrLeft each time the grid element is built.
''' </summary>
Public Class NGCreationFilter

    Implements IUIElementCreationFilter

    Private Const ExpansionIndicatorSize As Integer = 15

    Private miLeft As Integer = -1
    Private mbGotOrigLeft As Boolean = False
    Private mcbo As MITAREXComboEx = Nothing

    ''' <summary>
    ''' The screen X the drop-down should open at. It must be set before the drop-down opens;
    ''' otherwise it stays -1.
    ''' </summary>
    Public WriteOnly Property CurrLeft As Integer
        Set(value As Integer)

            miLeft = value
        End Set
    End Property
    Public Function BeforeCreateChildElements(parent As UIElement) As Boolean _
        Implements IUIElementCreationFilter.BeforeCreateChildElements
        '
        ' A return value of "true" means we STOP child
        ' element generation at the current level.
        '
        Try

            ' Check for the column header element.
            ' 
            If TypeOf parent Is UltraGridUIElement Then

                Dim oUiEleMain As UltraGridUIElement = CType(parent, UltraGridUIElement)


                ' When the grid is not hosted in a drop-down form, this cast throws. The handler
                ' below swallows every exception, so positioning failures never stop the grid from
                ' drawing.
                Dim cbo As DropDownManager.DropDownForm = CType(CType(oUiEleMain, UltraGridUIElement).Control.Parent, DropDownManager.DropDownForm)
                If (Not cbo Is Nothing) Then

                    ' The bounds are cached only when the height changes, since the width and
                    ' position are set here anyway.
                    If (cbo.Bounds.Height <> mcbo.moBounds.Height) Then

                        mcbo.moBounds = cbo.Bounds

                    End If

                    'A lot of Code to set the cbo width when the cbo is auto sized, but now is the position.  Firstly, don't know why it was
                    'shifted to begin with, and secondly, it caused an up / down arrow to be visible the first time the cbo is used
                    'Yet, need this little ul effect for moving one pixel to the right as the cbo is auto sized.  Why is anyone's guess

                    If (CType(CType(oUiEleMain, UltraGridUIElement).UltraControl, Control).Parent.Parent IsNot Nothing) Then

                        Dim oTopLeftScreen As Point = CType(CType(oUiEleMain, UltraGridUIElement).UltraControl, Control).Parent.Parent.PointToScreen(CType(CType(oUiEleMain, UltraGridUIElement).UltraControl, Control).Parent.Location)
                        If (Not cbo Is Nothing) Then


                            ' The form is placed at the requested position. With
                            ' miLeft at 100, Left becomes 100.
                            cbo.Left = miLeft

                            mbGotOrigLeft = True

                        End If

                    End If
                    ' Returning True would stop the grid's own child elements from being created.
                    Return False ' allow regular creation of children

                End If


            End If

        Catch ex As Exception

        End Try

        Return False ' allow regular creation of children

    End Function

    Public Sub AfterCreateChildElements(parent As UIElement) _
        Implements IUIElementCreationFilter.AfterCreateChildElements
    End Sub

    Public Sub New(ByVal cboIn As MITAREXComboEx)
        mcbo = cboIn
    End Sub

End Class
