''' <summary>
''' Gives access through one lazily created instance to the NGCSecurityItems dictionary stored in
''' the current AppDomain's "gcSecurityItems" data slot, and adds or updates entries in it. The slot
''' is read only once, when Instance is first used. If the slot was empty at that point, both
''' methods do nothing.
''' </summary>
Public Class NGSecurityCacheManager
    Private Sub New()
        mcolSecurityItems = CType(System.AppDomain.CurrentDomain.GetData("gcSecurityItems"), NGCSecurityItems)
    End Sub

    Private Shared _instance As NGSecurityCacheManager
    Private ReadOnly mcolSecurityItems As NGCSecurityItems
    Public Shared ReadOnly Property Instance() As NGSecurityCacheManager
        Get
            If _instance Is Nothing Then
                _instance = New NGSecurityCacheManager
            End If
            Return _instance
        End Get
    End Property

    Public Sub AddSecurityItem(iPermPos As Integer, iTitle As String, iDeleted As Boolean, iItemType As String, iOperItem As String)
        If mcolSecurityItems IsNot Nothing Then
            Dim objSecurityItem As NGCSecurityItem = New NGCSecurityItem
            objSecurityItem.PermissionPosition = iPermPos
            objSecurityItem.Description = iTitle
            objSecurityItem.Deleted = iDeleted
            objSecurityItem.ItemType = iItemType
            ' An empty code means module mode. A Nothing code throws when .Length is read.
            If iOperItem.Length = 0 Then
                objSecurityItem.OperationMode = NGCSecurityItem.OperationModeType.MODULE_OPERATION
            Else
                objSecurityItem.OperationMode = NGCSecurityItem.CharToOperationMode(iOperItem)
            End If
            ' The key is type plus position, so "S" and 7 give "S7". Add throws ArgumentException
            ' if that key already exists.
            mcolSecurityItems.Add(String.Concat(iItemType, Convert.ToString(iPermPos).Trim), objSecurityItem)
        End If
    End Sub
    Public Sub ModifySecurityItem(iPermPos As Integer, iTitle As String, iDeleted As Boolean, iItemType As String)
        Dim objSecurityItem As NGCSecurityItem
        Dim sKey As String
        If Not mcolSecurityItems Is Nothing Then
            sKey = iItemType & iPermPos
            ' The dictionary indexer throws KeyNotFoundException for a missing key, so this check
            ' only skips entries stored as Nothing.
            objSecurityItem = mcolSecurityItems.Item(sKey)
            If Not objSecurityItem Is Nothing Then
                objSecurityItem.Description = iTitle
                objSecurityItem.Deleted = iDeleted

                ' Only Description and Deleted change. The same object goes back under the same
                ' key, so its type, position and mode stay as they were.
                mcolSecurityItems.Remove(sKey)
                mcolSecurityItems.Add(sKey, objSecurityItem)
            End If
        End If
    End Sub
End Class
