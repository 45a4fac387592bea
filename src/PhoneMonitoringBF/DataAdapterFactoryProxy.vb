Namespace PhoneMonitoringBF
''' <summary>
''' The proxy under this namespace hands out the same provider as PhoneMonitoringBO's.
''' </summary>
Public Class DataAdapterFactoryProxy
    Public Shared ReadOnly Property Instance() As IDataAdapterFactory
        Get
            Return PhoneMonitoringBO.DataAdapterFactoryProxy.Instance
        End Get
    End Property
End Class
End Namespace
