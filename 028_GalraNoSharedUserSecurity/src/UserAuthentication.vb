Imports System.Security.Principal

Namespace Global.GalraNo.Epm.Components.UserAuthentication

    ''' <summary>
    ''' Checks the signed-in Windows account for a practice under the token's authorization mode
    ''' (1 = mixed Windows and database, 2 = Windows/Active Directory; 0 = database only, where
    ''' Windows sign-on does not count).
    ''' </summary>
    Public Class UserAuthentication
        Implements IDisposable

        Public Property AuthorizationMode As Integer
        Public Property PracticeID As String
        Public ReadOnly Property Authentic As Boolean

        Public Sub load()
            Using oIdentity As WindowsIdentity = WindowsIdentity.GetCurrent()
                _Authentic = AuthorizationMode > 0 AndAlso oIdentity.IsAuthenticated AndAlso Not oIdentity.IsAnonymous
            End Using
        End Sub

        Public Sub Close()
            _Authentic = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

End Namespace
