Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity

''' <summary>
''' Logs on the way NGCUserAccessToken does: the token opens frmLogonSecure on the database named
''' by the connection string (argument 1), the user signs on, and the token then holds the user,
''' enterprise, practice and permissions. With no SQL Server the dialog stops at its first query.
''' </summary>
Module Example

    <STAThread>
    Sub Main(ByVal args As String())
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        Dim sConnection As String = If(args.Length > 0, args(0), "Data Source=localhost;Initial Catalog=NGProd;Integrated Security=True;Connect Timeout=3")
        UserSecurityDBClient.ConnectionString = sConnection

        Dim oToken As New NGCUserAccessToken()
        oToken.ProductType = Product.ngART
        oToken.SupressWIAuth = True
        Try
            If oToken.GetLoginScreen(sConnection) Then
                Console.WriteLine("Logged on user " & oToken.UserID & " (" & oToken.LoginID & ") at " & oToken.EnterpriseName & " / " & oToken.PracticeName)
                Console.WriteLine("Operation 802 allowed: " & oToken.OperationAllowed(802))
            Else
                Console.WriteLine("Not logged on.")
            End If
        Catch ex As Exception
            Console.WriteLine("Stopped: " & ex.GetType().Name & ": " & ex.Message)
        End Try
    End Sub

End Module
