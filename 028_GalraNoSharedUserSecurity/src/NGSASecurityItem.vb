'''<summary>
''' OLD SECURITY CODE - CURRENTLY IN USE BY PEC CHILD APPS
'''</summary>
<System.Runtime.InteropServices.ProgId("NGCSecurityItem_NET.NGSASecurityItem")> Public Class NGSASecurityItem
    ''' <summary>
    ''' This is a separate enum from NGCSecurityItem.OperationModeType with the same values.
    ''' MODULE_OPERATION is 0 and is the value of an OperationMode that was never set.
    ''' </summary>
    Public Enum OperationModeType
        MODULE_OPERATION = 0
        BOOLEAN_OPERATION
    End Enum
    ''' <summary>
    ''' This is a public field, not a property. It stays Nothing until HasChildren is set True or a
    ''' caller assigns it.
    ''' </summary>
    Public ChildSecurityItems As NGSASecurityItems
    ''' <summary>
    ''' No constructor sets this, so a new item holds DATA_AGE's zero value until ObjectState is
    ''' called. NGCSecurityItem, by contrast, starts at DATA_NEW_OBJECT.
    ''' </summary>
    Private m_DataObjectState As NGCUserAccessToken.DATA_AGE

    ''' <summary>
    ''' Copies the ByRef argument and does not modify the caller's variable.
    ''' </summary>
    Friend Sub ObjectState(ByRef objState As NGCUserAccessToken.DATA_AGE)
        m_DataObjectState = objState
    End Sub
    Public Function Status() As NGCUserAccessToken.DATA_AGE
        Status = m_DataObjectState
    End Function

    Public Property HasChildren() As Boolean
        Get
            Return Me.mbHasChildren
        End Get
        Set(ByVal Value As Boolean)
            Me.mbHasChildren = Value
            If ChildSecurityItems Is Nothing AndAlso Me.mbHasChildren Then
                ChildSecurityItems = New NGSASecurityItems
            End If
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
    ''' <summary>
    ''' Stored as Short, unlike the Integer in NGCSecurityItem. An Integer outside -32768 to 32767
    ''' cannot be converted to it.
    ''' </summary>
    Public Property Access() As Short
        Get
            Return Me.miAccess
        End Get
        Set(ByVal Value As Short)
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
    Public Property ParentNGSASecurityItem() As NGSASecurityItem
        Get
            Return mobjParentNGSASecurityItem
        End Get
        Set(ByVal Value As NGSASecurityItem)
            mobjParentNGSASecurityItem = Value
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
    ''' Uses the same mapping as NGCSecurityItem.CharToOperationMode: "M" and "B" map to their
    ''' modes, and any other code returns the default MODULE_OPERATION.
    ''' </summary>
    Public Shared Function CharToOperationMode(ByVal sCode As String) As OperationModeType
        If sCode = "M" Then
            CharToOperationMode = OperationModeType.MODULE_OPERATION
        ElseIf sCode = "B" Then
            CharToOperationMode = OperationModeType.BOOLEAN_OPERATION
        End If
    End Function


    Private miPermissionPosition As Integer
    ''' <summary>
    ''' Starts as Nothing rather than an empty string, because no constructor initializes it.
    ''' </summary>
    Private msDescription As String
    Private mbDeleted As Boolean
    Private msType As String
    Private miAccess As Short
    Private mbHasChildren As Boolean
    Private meOperationMode As OperationModeType

    Private mobjParentNGSASecurityItem As NGSASecurityItem
End Class
