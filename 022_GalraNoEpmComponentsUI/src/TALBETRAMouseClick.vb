''' <summary>
''' Watches the application's messages and raises MouseLButtonClick for every left button press,
''' in any window of the application, with the screen position of the cursor. Drop-down panels use
''' it to close when the user clicks elsewhere. Dispose stops the watching.
''' </summary>
Public Class TALBETRAMouseClick
    Implements IMessageFilter
    Implements IDisposable

    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1

    Public Event MouseLButtonClick(ByVal sender As Object, ByVal e As MouseEventArgs)

    Private mbDisposed As Boolean

    Public Sub New()
        Application.AddMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg = WM_LBUTTONDOWN OrElse m.Msg = WM_NCLBUTTONDOWN Then
            Dim pt As Point = Cursor.Position
            RaiseEvent MouseLButtonClick(Me, New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0))
        End If
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mbDisposed Then
            mbDisposed = True
            Application.RemoveMessageFilter(Me)
        End If
    End Sub
End Class
