' Stand-in for the DeKlarit runtime: the configuration plumbing that the business framework
' context and the data adapter factory plug into.
Namespace Deklarit.Configuration
    Public Interface IDeklaritConfiguration
    End Interface

    Public Interface IConnectedDataAdapterFactory
        Function GetDeklaritTransaction(level As System.Data.IsolationLevel) As Deklarit.Data.IDeklaritTransaction
        Function GetDeklaritTransaction() As Deklarit.Data.IDeklaritTransaction
        Property EnterpriseLibraryConfigurationContext As Object
        Property IDeklaritConfiguration As IDeklaritConfiguration
    End Interface

    Public Class Configuration
        Public Shared Property Instance As IDeklaritConfiguration
    End Class

    Public MustInherit Class BusinessFrameworkContextBase
        Public MustOverride ReadOnly Property DeklaritConfiguration As IDeklaritConfiguration
        Public MustOverride ReadOnly Property EnterpriseLibraryConfigurationSource As Object
        Public MustOverride ReadOnly Property DataAdapterFactory As Object
        Public MustOverride Function GetDeklaritTransaction() As Deklarit.Data.IDeklaritTransaction
        Public MustOverride Function GetDeklaritTransaction(isolationLevel As System.Data.IsolationLevel) As Deklarit.Data.IDeklaritTransaction
    End Class
End Namespace
