''' <summary>
''' Database under the name 010 (licensing) and 028 (user security) use for it; the error texts of
''' this part call it NGEPMCDB too.
''' </summary>
Public Class NGEPMCDB
    Inherits Database

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sNothing As String)
        MyBase.New(sNothing)
    End Sub
End Class

''' <summary>
''' The remote half of the distributed mode: Database.DBInitEnvironment activates it on the
''' application server (RemoteURL) over .NET Remoting, and DBInitEnvironmentRemote makes it the
''' server side, which works on its own database connection.
''' </summary>
Public Class NGEPMCDBR
    Inherits NGEPMCDB

    Public Sub New()
        MyBase.New()
    End Sub
End Class
