''' <summary>
''' One database system of NGCDefinitions.DBMSs: the name a licence's DBMS entry is compared by.
''' </summary>
Public Class NGCDBMS

    Private msDBMSName As String = String.Empty

    Public Property DBMSName() As String
        Get
            Return msDBMSName
        End Get
        Set(ByVal Value As String)
            msDBMSName = Value
        End Set
    End Property

End Class
