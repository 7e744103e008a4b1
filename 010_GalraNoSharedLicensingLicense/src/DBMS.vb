''' <summary>
''' Database kinds; ngODBC shares ngSqlServer's value, so both compare equal.
''' </summary>
Public Enum DBMS
    ngSqlServer
    ngOracle
    ngODBC = ngSqlServer
End Enum
