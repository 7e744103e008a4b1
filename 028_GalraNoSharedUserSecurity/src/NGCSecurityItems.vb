''' <summary>
''' Maps a key made of item type plus permission position to its NGCSecurityItem. IsOperation looks
''' up key "S" &amp; position, so 12 gives "S12", and returns True only for an existing
''' BOOLEAN_OPERATION entry.
''' </summary>
Public Class NGCSecurityItems
    Inherits Dictionary(Of String, NGCSecurityItem)

    Public Function IsOperation(iPermPos As Integer) As Boolean
        Dim objSecurityItem As NGCSecurityItem = Nothing
        Dim sKey As String = String.Empty

        IsOperation = False
        sKey = "S" & iPermPos
        If Me.ContainsKey(sKey) Then
            objSecurityItem = Me(sKey)
            If objSecurityItem IsNot Nothing AndAlso objSecurityItem.OperationMode = NGCSecurityItem.OperationModeType.BOOLEAN_OPERATION Then
                IsOperation = True
            End If
            objSecurityItem = Nothing
        End If
    End Function

End Class
