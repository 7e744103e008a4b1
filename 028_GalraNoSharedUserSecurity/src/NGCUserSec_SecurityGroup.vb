''' <summary>
''' Holds one security group's name, description and numeric ID as plain read-write values with no
''' checks or lookups; name and description start as empty strings rather than Nothing, and the ID
''' starts at 0 until a caller assigns one.
''' </summary>
Public Class NGCUserSec_SecurityGroup
#Region "Private and Public Variables"
    Private msGroupName As String = String.Empty
    Private msGroupDescription As String = String.Empty
    Private miGroupID As Integer
#End Region

#Region "Properties"
    Property GroupName() As String
        Get
            Return msGroupName
        End Get
        Set(ByVal Value As String)
            msGroupName = Value
        End Set
    End Property
    Property GroupDescription() As String
        Get
            Return msGroupDescription
        End Get
        Set(ByVal Value As String)
            msGroupDescription = Value
        End Set
    End Property
    Property GroupID() As Integer
        Get
            Return miGroupID
        End Get
        Set(ByVal Value As Integer)
            miGroupID = Value
        End Set
    End Property
#End Region

#Region "Public methods"

#End Region

#Region "Private Methods"

#End Region

End Class
