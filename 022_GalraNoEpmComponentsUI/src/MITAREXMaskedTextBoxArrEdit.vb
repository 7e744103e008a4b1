''' <summary>
''' Settings of the masked edit boxes kept in control arrays: the border look and the text
''' justification codes that MITAREXMaskedTextBoxEx.BorderEffect and Justification take.
''' </summary>
Public Class MITAREXMaskedTextBoxArrEdit
    ''' <summary>MITAREXMaskedTextBoxEx.BorderEffect ignores the value it is given, so this number is a free choice.</summary>
    Public Enum _BorderEffect
        Solid3D = 1
    End Enum

    ''' <summary>Text is plain left-aligned text, code 0 of MITAREXMaskedTextBoxEx.Justification.</summary>
    Public Enum _Justification
        Text = 0
    End Enum
End Class
