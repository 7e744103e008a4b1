Imports System.ComponentModel

''' <summary>
''' Text box that never takes keyboard focus.
''' </summary>
Public Class TALBETRAReadOnlyNoFocusTextBox
    Inherits System.Windows.Forms.TextBox
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        ' Do nothing.
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        ' Do nothing.
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        ' When disabled, the text is drawn again in black at the top-left so it stays readable.
        If Me.Visible AndAlso Me.Enabled = False Then
            e.Graphics.DrawString(Me.Text, Me.Font, System.Drawing.Brushes.Black, 0, 0)
        End If

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'The WM_SETFOCUS message is sent to a window after it has gained the keyboard focus. 
        'wParam is the handle of the window that has lost the keyboard focus (may be NULL). 
        'lParam is not used.
        If m.Msg = &H7 Then
            ' Dropping WM_SETFOCUS means the base text box never handles gaining focus, so no
            ' caret is shown and GotFocus is not raised.
            Exit Sub
        End If

        MyBase.WndProc(m)

    End Sub

End Class
