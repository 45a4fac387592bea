' Supplies the adapter factory for the business collections: the first use installs
' SimpleDataAdapterFactory unless DataAdapterFactory.Provider was already set, so a provider
' assigned earlier takes precedence.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
    Public Class DataAdapterFactoryProxy
        Shared Sub New()
            If Not (DataAdapterFactory.Provider Is Nothing) Then
                Return
            End If

            DataAdapterFactory.Provider = New SimpleDataAdapterFactory
        End Sub

        Public Shared ReadOnly Property Instance() As PhoneMonitoringBF.IDataAdapterFactory
            Get
                Return DataAdapterFactory.Provider
            End Get
        End Property
    End Class
End Namespace
