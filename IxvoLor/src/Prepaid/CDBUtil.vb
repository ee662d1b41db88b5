Namespace POSMySQL.POSControl
''' <summary>
''' Gives the pages their database connection, made from the "POSMySQL" connection string in
''' web.config. It is returned closed: the query helper opens and closes it around each query, so
''' a page may call Close on it at any time.
''' </summary>
Public Class CDBUtil

    Public Function EstablishConnection() As OdbcConnection
        Return New OdbcConnection(System.Configuration.ConfigurationManager.ConnectionStrings("POSMySQL").ConnectionString)
    End Function

End Class
End Namespace
