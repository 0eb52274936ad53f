''' <summary>
''' Shared definitions of the business layers.
''' </summary>
Public Class General
    ' The kind of database a query goes to; its name is the connection string's name in the .config.
    Public Enum tipoAcceso
        SqlServer
    End Enum
End Class
