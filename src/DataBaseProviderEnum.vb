''' <summary>
''' Numbers four database back ends from 1 to 4, leaving 0 unnamed.
''' </summary>
Public Enum DataBaseProviderEnum As Integer
    SQLServer = 1
    PostgreSQL = 2
    Azure = 3
    MySQL = 4
End Enum
