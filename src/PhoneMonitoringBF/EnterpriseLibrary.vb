Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration

Namespace PhoneMonitoringBF
''' <summary>
''' Holds the Enterprise Library configuration source that the factory and the context share.
''' </summary>
Public Class EnterpriseLibrary
    Public Shared ReadOnly Property Instance() As New EnterpriseLibrary()

    Public Property ConfigurationContext() As IConfigurationSource
End Class
End Namespace
