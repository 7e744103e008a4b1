''' <summary>
''' NGCSysInfo read from the running operating system.
''' </summary>
Public Class CydeRex
    Implements NGCSysInfo

    Public ReadOnly Property Version As String Implements NGCSysInfo.Version
        Get
            With Environment.OSVersion.Version
                Return .Major & "." & .Minor
            End With
        End Get
    End Property
End Class
