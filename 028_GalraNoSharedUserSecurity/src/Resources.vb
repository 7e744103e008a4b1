Namespace My.Resources

    ''' <summary>
    ''' The assembly's resources (Resources.resx): the product icons the logon form shows, looked
    ''' up by product name.
    ''' </summary>
    Friend Module Resources

        Private moResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If moResourceManager Is Nothing Then
                    moResourceManager = New Global.System.Resources.ResourceManager("GalraNo.Shared.UserSecurity.Resources", GetType(Resources).Assembly)
                End If
                Return moResourceManager
            End Get
        End Property

    End Module

End Namespace
