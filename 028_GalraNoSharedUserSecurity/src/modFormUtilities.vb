Module modFormUtilities

    ''' <summary>
    ''' Moves a control to the top of the form's tab order: every control (nested ones too) moves
    ''' down one place, the control takes index 0, and so does any container holding it directly.
    ''' </summary>
    Public Sub SetToTopTabIndex(ByVal frm As Form, ByVal ctl As Control)
        For Each childCtl As Control In frm.Controls
            IncrementTabIndexes(childCtl, ctl)
        Next
        ctl.TabStop = True
        ctl.TabIndex = 0
        ctl.Focus()
    End Sub

    Private Sub IncrementTabIndexes(ByVal ctlIn As Control, ByVal curCtlTabChange As Control)
        ctlIn.TabIndex += 1
        For Each childCtl As Control In ctlIn.Controls
            IncrementTabIndexes(childCtl, curCtlTabChange)
            If ctlIn.Controls.Contains(curCtlTabChange) Then
                ctlIn.TabStop = True
                ctlIn.TabIndex = 0
            End If
        Next
    End Sub

End Module
