' Stand-in for the two Enterprise Library types the project names: PolicyInjection.Create, which
' here only creates the object (no policies are configured in this project), and the
' IConfigurationSource type that the configuration context holds.

Namespace Microsoft.Practices.EnterpriseLibrary.PolicyInjection

    Public NotInheritable Class PolicyInjection

        Public Shared Function Create(Of TObject As New, TInterface)() As TInterface
            Return CType(CObj(New TObject), TInterface)
        End Function

    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Common.Configuration

    Public Interface IConfigurationSource
    End Interface

End Namespace
