' Restores an enabled, editable look to a whole control tree and asks the user to confirm hiding
' list entries. SetEnabledFields styles a control by its runtime type name and then recurses into
' its children; it shares no state with the other methods. The three hide functions return True
' unless the dirty flag is set and the check flag equals 1, in which case a Yes/No prompt decides.
' PadString left-pads text up to a minimum length.
Imports System.Windows.Forms
Imports GalraNo.Utilities

Partial Public Class MITAREXMisc
    Inherits System.MarshalByRefObject


    ''' <summary>
    ''' Works depth-first, styling each control before its children. Any TALBETRAHelp control ends
    ''' the call early, so it and all of its descendants keep their current state.
    ''' </summary>
    Public Sub SetEnabledFields(ByRef cControl As Control)
        Dim cThisControl As Control
        ' TypeName gives the runtime class name without its namespace, so matching is by short
        ' name. Only the first matching Case runs, so MITAREXDateCombo always takes this branch
        ' and never the one listed further down. Unlisted types keep their state, but their
        ' children are still visited.
        Select Case TypeName(cControl)
            Case "Label", "MITAREXLabel", "Frame", "CheckBox", "MITAREXCheckBox", "SSFrame", "F1Book", "ListBox", "ListView", "TextBox", "RadioButton", "MITAREXRadioButton", "MMDateCombo", "MITAREXDateCombo"
                cControl.BackColor = System.Drawing.SystemColors.Control
                cControl.Enabled = True
                cControl.ForeColor = System.Drawing.Color.Black
                ' For the UI TextBox class, this sets Enabled again through the typed reference
                ' and replaces the system Control background set above with white.
                If TypeOf cControl Is GalraNo.Epm.Components.UI.TextBox Then
                    CType(cControl, GalraNo.Epm.Components.UI.TextBox).Enabled = True
                    CType(cControl, GalraNo.Epm.Components.UI.TextBox).BackColor = System.Drawing.Color.White
                End If
                ' Only an exact runtime name of "TextBox" gets white here. Other names in this
                ' Case, such as Label or CheckBox, keep the system Control background.
                If TypeName(cControl) = "TextBox" Then
                    cControl.BackColor = System.Drawing.Color.White
                End If
            Case "Button"
                cControl.BackColor = System.Drawing.SystemColors.Control
                cControl.Enabled = True
            Case "sitccontrolEdit", "sicrEdit", "silgEdit", "sidbEdit", "sitmEdit"
                cControl.BackColor = System.Drawing.SystemColors.Control
                cControl.Enabled = True
                cControl.TabStop = True
                cControl.ForeColor = System.Drawing.Color.Black
            Case "MITAREXMaskedTextBoxEx", "MITAREXMaskedDoubleBoxEx", "MITAREXMaskedLongBoxEx", "MITAREXMaskedNumericBoxEx", "MITAREXMaskedCurrencyBoxEx"
                cControl.BackColor = System.Drawing.Color.White
                cControl.Enabled = True
                cControl.TabStop = True
                cControl.ForeColor = System.Drawing.Color.Black
            Case "vsElastic", "SSSpin", "SSComboBoxEx", "SSDropDownEdit", "MITAREXComboEx", "MITAREXSpinner", "MITAREXDropDownEdit", "MITAREXDateCombo" 'Sheridan Objects
                cControl.BackColor = System.Drawing.Color.White
                cControl.Enabled = True
                cControl.ForeColor = System.Drawing.Color.Black

                If TypeOf cControl Is GalraNo.Epm.Components.UI.MITAREXComboEx Then
                    CType(cControl, GalraNo.Epm.Components.UI.MITAREXComboEx).Enabled = True
                    CType(cControl, GalraNo.Epm.Components.UI.MITAREXComboEx).BackColor = System.Drawing.Color.White
                End If
            Case "SftTree", "MITAREXListBox"
                cControl.BackColor = System.Drawing.Color.White
                cControl.Enabled = True
                cControl.ForeColor = System.Drawing.Color.Black
            Case "MaskEdBox"
                cControl.BackColor = System.Drawing.Color.White
                cControl.Enabled = True
                cControl.ForeColor = System.Drawing.Color.Black
            Case "fpBtn", "MITAREXFpBtn"
                ' A button named cmdWhoWhen keeps its current enabled state and color. Its
                ' children are still visited by the loop below.
                If cControl.Name <> "cmdWhoWhen" Then
                    cControl.Enabled = True
                    cControl.ForeColor = System.Drawing.Color.White
                End If
            Case "vaSpread", "MITAREXSpread"
                cControl.BackColor = System.Drawing.Color.White
                ' Called late-bound through CObj because Control has no OperationMode member.
                ' Enabled is left unchanged for spreads in this branch.
                CObj(cControl).OperationMode = 0 'Normal
            Case "MITAREXTabControl"
                cControl.Enabled = True
            Case "TALBETRAHelp"
                'Dont Care don't change enabled/disabled status
                Exit Sub
        End Select
        ' The recursion reaches every nested container, such as frames and tab pages, because each
        ' child goes back through the same Select Case.
        For Each cThisControl In cControl.Controls
            Call SetEnabledFields(cThisControl)
        Next cThisControl
        cThisControl = Nothing
    End Sub

    ''' <summary>
    ''' Prepends whole copies of sPadItem until the text is at least iLength long, so a
    ''' multi-character item can overshoot. For example, "AB" padded with "xy" to length 5 gives
    ''' "xyxyAB" (length 6). Since sPadText is ByRef, the caller's variable is changed as well. When
    ''' iLength is zero or negative, the text is returned unchanged.
    ''' </summary>
    Public Function PadString(ByRef sPadText As String, ByRef sPadItem As String, ByRef iLength As Short) As String
        Do While Len(sPadText) < iLength
            sPadText = sPadItem & sPadText
        Loop
        PadString = sPadText
    End Function

    ''' <summary>
    ''' Returns True when nothing is dirty or when iCheckHide is anything other than 1. Only an
    ''' explicit No answer gives False.
    ''' </summary>
    Public Function HideList(ByRef sTemp As String, ByRef bHideDirtyFlag As Boolean, ByRef iCheckHide As Short) As Boolean
        HideList = True    '...default
        If Not bHideDirtyFlag Then Exit Function
        If iCheckHide = 1 Then
            ' The combined style shows Yes/No buttons with a question icon and makes No the
            ' default, so pressing Enter declines the hide.
            If ShowMessageBox("Confirm hide of " & sTemp & "?", CType(vbYesNo + vbQuestion + vbDefaultButton2, Microsoft.VisualBasic.MsgBoxStyle), String.Empty) = vbNo Then HideList = False
        End If
    End Function

    ''' <summary>
    ''' Follows the same rules as HideList, but the wording depends on mPatients: singular for 1 and
    ''' plural above 1. With zero or a negative count, no prompt appears and True is returned.
    ''' </summary>
    Public Function HideListPharmPatient(ByRef sTemp As String, ByRef bHideDirtyFlag As Boolean, ByRef iCheckHide As Short, ByRef mPatients As Integer) As Boolean
        HideListPharmPatient = True    '...default
        If Not bHideDirtyFlag Then Exit Function
        If iCheckHide = 1 Then
            If mPatients > 1 Then
                If ShowMessageBox("There are (" & CStr(mPatients) & ") patients associated to " & sTemp & " do you wish to hide the Pharmacy?", CType(vbYesNo + vbQuestion + vbDefaultButton2, Microsoft.VisualBasic.MsgBoxStyle), String.Empty) = vbNo Then HideListPharmPatient = False
            ElseIf mPatients = 1 Then
                If ShowMessageBox("There is (" & CStr(mPatients) & ") patient associated to " & sTemp & " do you wish to hide the Pharmacy?", CType(vbYesNo + vbQuestion + vbDefaultButton2, Microsoft.VisualBasic.MsgBoxStyle), String.Empty) = vbNo Then HideListPharmPatient = False
            End If
        End If
    End Function

    Public Function HideListMulti(ByRef sTemp As String, ByRef bHideDirtyFlag As Boolean, ByRef iCheckHide As Short) As Boolean
        HideListMulti = True
        Dim sMessage As String
        If Not bHideDirtyFlag Then Exit Function
        If iCheckHide = 1 Then
            ' The message has two lines joined by CR-LF: a warning that other practices are
            ' affected, then the confirmation question.
            sMessage = "This action will hide " & sTemp & " in other practices." & vbCrLf & "Confirm hide of " & sTemp & "?"
            If ShowMessageBox(sMessage, CType(vbYesNo + vbQuestion + vbDefaultButton2, Microsoft.VisualBasic.MsgBoxStyle), String.Empty) = vbNo Then HideListMulti = False
        End If
    End Function

End Class
