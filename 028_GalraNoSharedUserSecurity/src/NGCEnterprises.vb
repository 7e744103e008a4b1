' Dictionary of enterprise objects, filled and keyed by enterprise ID string.
Option Strict On
Option Explicit On

Imports GalraNo.[Shared].UserSecurity

Friend Class NGCEnterprises
    Inherits Generic.Dictionary(Of String, NGCEnterprise)

End Class
