''' <summary>
''' Holds an enterprise ID and name as two read-write strings, both empty until set through the
''' two-argument constructor or the properties; the empty constructor leaves them empty.
''' </summary>
Friend Class NGCEnterprise

    Sub New()

    End Sub

    Sub New(ByVal sEnterpriseID As String, ByVal sEnterpriseName As String)
        msEnterpriseID = sEnterpriseID
        msEnterpriseName = sEnterpriseName
    End Sub

    Public Property EnterpriseID() As String
        Get
            Return msEnterpriseID
        End Get
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property

    Public Property EnterpriseName() As String
        Get
            Return msEnterpriseName
        End Get
        Set(ByVal Value As String)
            msEnterpriseName = Value
        End Set
    End Property

    Private msEnterpriseID As String = String.Empty
    Private msEnterpriseName As String = String.Empty

End Class
