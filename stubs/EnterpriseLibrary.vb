' Stand-in for the parts of Microsoft Enterprise Library that the library calls. Policy
' injection's interception does not exist here: Create only makes the object.
Namespace Microsoft.Practices.EnterpriseLibrary.PolicyInjection
    Public Class PolicyInjection
        Public Shared Function Create(Of TObject As New, TInterface)() As TInterface
            ' The adapters handed out ask DbProviderFactories for the store's provider.
            Deklarit.Data.DataStore.RegisterProvider()
            Return CType(CObj(New TObject()), TInterface)
        End Function
    End Class
End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Common.Configuration
    Public Interface IConfigurationSource
    End Interface
End Namespace
