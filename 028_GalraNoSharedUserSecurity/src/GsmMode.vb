''' <summary>
''' The GSM mode SetExternalSystem is asked about (the GSM_MODE_* values): not known takes the
''' token's own mode; the child side that other windows opened looks its external system up by
''' its GSM id.
''' </summary>
Public Enum GsmMode As Short
    GsmModeNotKnown = 0
    GsmModeOpenWindows = 2
End Enum
