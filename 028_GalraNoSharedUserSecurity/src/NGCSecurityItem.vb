''' <summary>
''' Holds one security entry: its permission position, description, item type, access value, deleted
''' flag and operation mode, plus an optional parent link and a child NGCSecurityItems dictionary
''' for nesting. A new item starts with an empty description and the DATA_NEW_OBJECT data age.
''' ObjectState changes that age and Status reads it back. CharToOperationMode turns the one-letter
''' codes used when items are built into the stored OperationModeType.
''' </summary>
Public Class NGCSecurityItem
    ''' <summary>
    ''' MODULE_OPERATION is 0, so it is also the mode of an item whose OperationMode was never set.
    ''' </summary>
    Public Enum OperationModeType
        MODULE_OPERATION = 0
        BOOLEAN_OPERATION
    End Enum

    Public Sub New()
        msDescription = String.Empty
        meDataAge = NGCUserAccessToken.DATA_AGE.DATA_NEW_OBJECT
    End Sub

    ''' <summary>
    ''' Takes the age ByRef but only copies it into meDataAge, so the caller's variable is left
    ''' unchanged.
    ''' </summary>
    Friend Sub ObjectState(ByRef objState As NGCUserAccessToken.DATA_AGE)
        meDataAge = objState
    End Sub

    Public Function Status() As NGCUserAccessToken.DATA_AGE
        Return meDataAge
    End Function

    Public Property HasChildren() As Boolean
        Get
            Return Me.mbHasChildren
        End Get
        Set(ByVal Value As Boolean)
            Me.mbHasChildren = Value
            If ChildSecurityItems Is Nothing AndAlso Me.mbHasChildren Then
                ChildSecurityItems = New NGCSecurityItems
            End If
        End Set
    End Property
    Public Property ChildSecurityItems() As NGCSecurityItems
        Get
            Return mcolChildSecurityItems
        End Get
        Set(ByVal Value As NGCSecurityItems)
            mcolChildSecurityItems = Value
        End Set
    End Property

    Public Property ItemType() As String
        Get
            Return Me.msType
        End Get
        Set(ByVal Value As String)
            Me.msType = Value
        End Set
    End Property
    Public Property Access() As Integer
        Get
            Return Me.miAccess
        End Get
        Set(ByVal Value As Integer)
            Me.miAccess = Value
        End Set
    End Property
    Public Property Deleted() As Boolean
        Get
            Return Me.mbDeleted
        End Get
        Set(ByVal Value As Boolean)
            Me.mbDeleted = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return Me.msDescription
        End Get
        Set(ByVal Value As String)
            Me.msDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing in this class sets the parent when a child is added; callers assign this link
    ''' themselves.
    ''' </summary>
    Public Property ParentSecurityItem() As NGCSecurityItem
        Get
            Return moParentSecurityItem
        End Get
        Set(ByVal Value As NGCSecurityItem)
            moParentSecurityItem = Value
        End Set
    End Property
    Public Property PermissionPosition() As Integer
        Get
            Return Me.miPermissionPosition
        End Get
        Set(ByVal Value As Integer)
            Me.miPermissionPosition = Value
        End Set
    End Property
    Public Property OperationMode() As OperationModeType
        Get
            Return meOperationMode
        End Get
        Set(ByVal Value As OperationModeType)
            meOperationMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns MODULE_OPERATION for "M" and BOOLEAN_OPERATION for "B". Any other code falls through
    ''' both branches and returns the default 0, which is MODULE_OPERATION.
    ''' </summary>
    Public Shared Function CharToOperationMode(ByVal sCode As String) As OperationModeType
        If sCode = "M" Then
            CharToOperationMode = OperationModeType.MODULE_OPERATION
        ElseIf sCode = "B" Then
            CharToOperationMode = OperationModeType.BOOLEAN_OPERATION
        End If
    End Function

    Private meDataAge As NGCUserAccessToken.DATA_AGE
    Private miPermissionPosition As Integer
    Private msDescription As String
    Private mbDeleted As Boolean
    Private msType As String
    Private miAccess As Integer
    Private mbHasChildren As Boolean
    Private meOperationMode As OperationModeType
    Private moParentSecurityItem As NGCSecurityItem
    Private mcolChildSecurityItems As NGCSecurityItems
End Class
