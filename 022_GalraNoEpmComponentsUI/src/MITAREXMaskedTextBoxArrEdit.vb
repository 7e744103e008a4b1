''' <summary>
''' Settings of the masked edit boxes kept in control arrays: the border look and the text
''' justification codes that MITAREXMaskedTextBoxEx.BorderEffect and Justification take.
''' </summary>
Public Class MITAREXMaskedTextBoxArrEdit
    Public Enum _BorderEffect
        None = 0
        Solid3D = 1
    End Enum

    ''' <summary>Text is plain left-aligned text, code 0 of MITAREXMaskedTextBoxEx.Justification.</summary>
    Public Enum _Justification
        Text = 0
    End Enum
End Class
