''' <summary>
''' The connection settings every adapter and reader uses: the connection string named "NordaRex"
''' in the application's configuration file, unless Instance is replaced, and the behavior readers
''' run with outside a transaction.
''' </summary>
Public NotInheritable Class Configuration
    Implements Deklarit.Configuration.IDeklaritConfiguration

    Public Shared Property Instance As Deklarit.Configuration.IDeklaritConfiguration = New Configuration

    Public Shared ReadOnly Property ConnectionString As String
        Get
            Return Instance.ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' The connection closes with the reader; readers use this only when no transaction is joined.
    ''' </summary>
    Public Shared ReadOnly Property ReaderCommandBehavior As CommandBehavior
        Get
            Return CommandBehavior.CloseConnection
        End Get
    End Property

    Private Property ConfiguredConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("NordaRex")?.ConnectionString Implements Deklarit.Configuration.IDeklaritConfiguration.ConnectionString

End Class
