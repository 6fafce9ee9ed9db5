' Stand-in for the data-layer runtime's configuration types (Deklarit.Configuration) that the
' project's adapter factory implements and uses.

Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration

Namespace Deklarit.Configuration

    Public Interface IDeklaritConfiguration
        Property ConnectionString As String
    End Interface

    Public Interface IConnectedDataAdapterFactory
        Function GetDeklaritTransaction(level As IsolationLevel) As Data.IDeklaritTransaction
        Function GetDeklaritTransaction() As Data.IDeklaritTransaction
        Property EnterpriseLibraryConfigurationContext As Object
        Property IDeklaritConfiguration As IDeklaritConfiguration
    End Interface

    Public NotInheritable Class EnterpriseLibrary

        Public Shared ReadOnly Property Instance As New EnterpriseLibrary
        Public Property ConfigurationContext As IConfigurationSource

    End Class

End Namespace
