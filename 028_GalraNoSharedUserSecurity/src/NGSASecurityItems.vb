''' <summary>
''' Keyed, 1-based VB Collection of NGSASecurityItem. IsOperation only finds items keyed "S"
''' plus the permission position, for example "S12".
''' </summary>
<System.Runtime.InteropServices.ProgId("NGCSecurityItems_NET.NGSASecurityItems")> Public Class NGSASecurityItems
    Implements System.Collections.IEnumerable
    '- Collection variable to hold the NGCSecurityItem objects
    Private mCol As Collection

    ''' <summary>
    ''' Access and HasChildren are not set here. A duplicate non-empty sKey makes Collection.Add
    ''' throw. An empty sKey adds the item unkeyed, so it can only be reached by index or
    ''' enumeration.
    ''' </summary>
    Public Function Add(ByVal PermissionPosition As Integer,
                        ByVal Description As String,
                        ByVal Deleted As Boolean,
                        ByVal ItemType As String,
                        Optional ByVal OperationMode As String = "M",
                        Optional ByVal sKey As String = "") As NGSASecurityItem

        '- create a new object
        Dim objNewMember As NGSASecurityItem
        objNewMember = New NGSASecurityItem

        objNewMember.PermissionPosition = PermissionPosition
        objNewMember.Description = Description
        objNewMember.Deleted = Deleted
        objNewMember.ItemType = ItemType
        ' An OperationMode code other than "M" or "B" becomes MODULE_OPERATION.
        objNewMember.OperationMode = NGSASecurityItem.CharToOperationMode(OperationMode)

        '- set the properties passed into the method

        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If

        '- return the object created
        Add = objNewMember
        objNewMember = Nothing


    End Function


    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As NGSASecurityItem
        Get
            '- used when retrieving an item
            '- EX: iPermPos = mcolSecurityItems.Item("S" & Trim(Str(iPermPos)))
            On Error GoTo L0
            ' Str puts a leading space before positive numbers, so Trim turns " 12" into
            ' "S12", the same key IsOperation builds. A missing key or out-of-range index
            ' returns Nothing instead of throwing.
            Item = CType(mCol.Item(vntIndexKey), NGSASecurityItem)
            Exit Property
L0:
            If Err.Number = 5 Then Item = Nothing
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get

            Count = mCol.Count()
        End Get
    End Property


    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Yields the items themselves, in insertion order, not their keys.
        GetEnumerator = mCol.GetEnumerator
    End Function


    ''' <summary>
    ''' Unlike Item, this throws when the key is missing.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Object)
        '- used when removing an item from the collection
        '- EX: iPermPos = mcolSecurityItems.Remove("S" & Trim(Str(iPermPos)))
        mCol.Remove(vntIndexKey)
    End Sub
    Private Sub Class_Initialize_Renamed()
        '- creates the collection when this class is created
        mCol = New Collection

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        '- destroys collection when this class is terminated
        mCol = Nothing

    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    Public Function IsOperation(ByVal nPermPos As Integer) As Boolean
        'This function checks the Permission Position input parameter and returns True
        ' if that item is a Boolean type Operation, TOOLS in UserAccessO.
        Dim bIsOperation As Boolean = False
        Dim sKey As String
        Dim objSecurityItem As NGSASecurityItem

        ' A missing item or a module item gives False.
        sKey = "S" & nPermPos
        objSecurityItem = Item(sKey)
        If Not objSecurityItem Is Nothing Then

            If objSecurityItem.OperationMode = NGSASecurityItem.OperationModeType.BOOLEAN_OPERATION Then
                bIsOperation = True
            End If
        End If
        IsOperation = bIsOperation
        objSecurityItem = Nothing
    End Function
End Class
