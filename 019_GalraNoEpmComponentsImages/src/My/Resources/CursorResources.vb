Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module CursorResources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New PlaceholderResourceManager("GalraNo.Epm.Components.Images.CursorResources", GetType(CursorResources).Assembly, GetType(System.Drawing.Icon))
                End If
                Return resourceMan
            End Get
        End Property

    End Module

End Namespace
