Partial Public Class MITAREXComboEx
    ''' <summary>
    ''' Repaints the combo after its pop-up list opens or closes, so the drop-down button is drawn
    ''' in its released state again.
    ''' </summary>
    Private Sub ResetComboButton()
        mcbo.Invalidate(True)
        mcbo.Update()
    End Sub
End Class
