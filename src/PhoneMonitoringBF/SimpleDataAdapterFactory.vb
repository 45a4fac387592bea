' Supplies the data layer with adapter objects and transactions: every adapter getter asks the
' Enterprise Library Policy Injection block to build a new instance of one concrete adapter class.
' It returns that instance typed as the adapter's interface, so any call handlers configured for
' that interface can run around its methods. Callers reach adapters only through the factory
' interfaces, never through the concrete classes. Besides the adapters, the class starts Deklarit
' transactions and exposes two configuration objects. The factory keeps no fields, and both
' properties read and write settings reached through type names, so those settings are shared
' rather than held per factory.
Option Explicit On
Option Strict On

Imports Deklarit.Configuration
Imports Deklarit.Data
Imports System.Data
Imports System.Data.Common
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Namespace PhoneMonitoringBF
    ''' <summary>
    ''' Implements both factory interfaces in one class, so a single instance can be passed wherever
    ''' either contract is needed. It declares no constructor or fields, so every adapter comes from
    ''' a fresh Create call and every setting lives outside the object; making several factory
    ''' instances gives them nothing of their own to differ in.
    ''' </summary>
    Public Class SimpleDataAdapterFactory
        Implements IDataAdapterFactory, IConnectedDataAdapterFactory

        ''' <summary>
        ''' Every getter follows the shape shown here once. Create(Of
        ''' vwUsersByExactUserNameDataAdapter, IvwUsersByExactUserNameDataAdapter) builds a new
        ''' vwUsersByExactUserNameDataAdapter with no constructor arguments and returns it as the
        ''' interface, so two calls yield two separate objects that share no adapter state. Because
        ''' the method is Overridable, a subclass can return another implementation of the interface
        ''' without touching callers.
        ''' </summary>
        Public Overridable Function GetvwUsersByExactUserNameDataAdapter() As PhoneMonitoringBF.IvwUsersByExactUserNameDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwUsersByExactUserNameDataAdapter
            ' The first type argument picks the class to build, and the second the interface the
            ' result is exposed as and intercepted through. Changing the second argument would
            ' change what callers can see and which interface the interception is set up for.
            Return PolicyInjection.Create(Of vwUsersByExactUserNameDataAdapter, IvwUsersByExactUserNameDataAdapter)()
        End Function
        ''' <summary>
        ''' The function name and return type must match the IDataAdapterFactory member named in the
        ''' Implements clause, so renaming or removing a getter here without changing the interface
        ''' stops the class from compiling.
        ''' </summary>
        Public Overridable Function GetvwUsersDataAdapter() As PhoneMonitoringBF.IvwUsersDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwUsersDataAdapter
            Return PolicyInjection.Create(Of vwUsersDataAdapter, IvwUsersDataAdapter)()
        End Function
        ''' <summary>
        ''' No argument reaches the adapter's constructor, so each concrete adapter class named in
        ''' these Create calls must be buildable without parameters; this factory gives it no other
        ''' setup.
        ''' </summary>
        Public Overridable Function GetvwSuburbsDataAdapter() As PhoneMonitoringBF.IvwSuburbsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwSuburbsDataAdapter
            Return PolicyInjection.Create(Of vwSuburbsDataAdapter, IvwSuburbsDataAdapter)()
        End Function
        Public Overridable Function GetvwStatusDataAdapter() As PhoneMonitoringBF.IvwStatusDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwStatusDataAdapter
            ' Nothing is cached, so holding on to the returned reference is the only way to reuse
            ' one adapter across several operations.
            Return PolicyInjection.Create(Of vwStatusDataAdapter, IvwStatusDataAdapter)()
        End Function
        Public Overridable Function GetvwStatesDataAdapter() As PhoneMonitoringBF.IvwStatesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwStatesDataAdapter
            Return PolicyInjection.Create(Of vwStatesDataAdapter, IvwStatesDataAdapter)()
        End Function
        Public Overridable Function GetvwSaluteDataAdapter() As PhoneMonitoringBF.IvwSaluteDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwSaluteDataAdapter
            Return PolicyInjection.Create(Of vwSaluteDataAdapter, IvwSaluteDataAdapter)()
        End Function
        Public Overridable Function GetvwPrivilegesDataAdapter() As PhoneMonitoringBF.IvwPrivilegesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwPrivilegesDataAdapter
            Return PolicyInjection.Create(Of vwPrivilegesDataAdapter, IvwPrivilegesDataAdapter)()
        End Function
        Public Overridable Function GetvwPostcodesDataAdapter() As PhoneMonitoringBF.IvwPostcodesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwPostcodesDataAdapter
            Return PolicyInjection.Create(Of vwPostcodesDataAdapter, IvwPostcodesDataAdapter)()
        End Function
        ''' <summary>
        ''' Calling a getter like this inside a loop builds a new adapter, plus any interception
        ''' wrapper, on every pass.
        ''' </summary>
        Public Overridable Function GetvwMessageDataAdapter() As PhoneMonitoringBF.IvwMessageDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwMessageDataAdapter
            Return PolicyInjection.Create(Of vwMessageDataAdapter, IvwMessageDataAdapter)()
        End Function
        Public Overridable Function GetvwLoggedByUserDataAdapter() As PhoneMonitoringBF.IvwLoggedByUserDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwLoggedByUserDataAdapter
            Return PolicyInjection.Create(Of vwLoggedByUserDataAdapter, IvwLoggedByUserDataAdapter)()
        End Function
        Public Overridable Function GetvwLicensesDataAdapter() As PhoneMonitoringBF.IvwLicensesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwLicensesDataAdapter
            Return PolicyInjection.Create(Of vwLicensesDataAdapter, IvwLicensesDataAdapter)()
        End Function
        Public Overridable Function GetvwDepartmentDataAdapter() As PhoneMonitoringBF.IvwDepartmentDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwDepartmentDataAdapter
            Return PolicyInjection.Create(Of vwDepartmentDataAdapter, IvwDepartmentDataAdapter)()
        End Function
        Public Overridable Function GetvwDefaultsDataAdapter() As PhoneMonitoringBF.IvwDefaultsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwDefaultsDataAdapter
            Return PolicyInjection.Create(Of vwDefaultsDataAdapter, IvwDefaultsDataAdapter)()
        End Function
        ''' <summary>
        ''' vwcSuburbsDataAdapter and vwSuburbsDataAdapter are separate classes with separate
        ''' interfaces, and neither getter falls back to the other, so callers get only the one
        ''' whose getter they call.
        ''' </summary>
        Public Overridable Function GetvwcSuburbsDataAdapter() As PhoneMonitoringBF.IvwcSuburbsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwcSuburbsDataAdapter
            Return PolicyInjection.Create(Of vwcSuburbsDataAdapter, IvwcSuburbsDataAdapter)()
        End Function
        Public Overridable Function GetvwCountriesDataAdapter() As PhoneMonitoringBF.IvwCountriesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCountriesDataAdapter
            Return PolicyInjection.Create(Of vwCountriesDataAdapter, IvwCountriesDataAdapter)()
        End Function
        Public Overridable Function GetvwContactsDataAdapter() As PhoneMonitoringBF.IvwContactsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwContactsDataAdapter
            Return PolicyInjection.Create(Of vwContactsDataAdapter, IvwContactsDataAdapter)()
        End Function
        Public Overridable Function GetvwConfigurationsDataAdapter() As PhoneMonitoringBF.IvwConfigurationsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwConfigurationsDataAdapter
            Return PolicyInjection.Create(Of vwConfigurationsDataAdapter, IvwConfigurationsDataAdapter)()
        End Function
        Public Overridable Function GetvwCompanyTypesDataAdapter() As PhoneMonitoringBF.IvwCompanyTypesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCompanyTypesDataAdapter
            Return PolicyInjection.Create(Of vwCompanyTypesDataAdapter, IvwCompanyTypesDataAdapter)()
        End Function
        Public Overridable Function GetvwCompanyTypeByBlnShowDataAdapter() As PhoneMonitoringBF.IvwCompanyTypeByBlnShowDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCompanyTypeByBlnShowDataAdapter
            Return PolicyInjection.Create(Of vwCompanyTypeByBlnShowDataAdapter, IvwCompanyTypeByBlnShowDataAdapter)()
        End Function
        Public Overridable Function GetvwCompanyInfoContactsDataAdapter() As PhoneMonitoringBF.IvwCompanyInfoContactsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCompanyInfoContactsDataAdapter
            Return PolicyInjection.Create(Of vwCompanyInfoContactsDataAdapter, IvwCompanyInfoContactsDataAdapter)()
        End Function
        Public Overridable Function GetvwCompaniesByNameDataAdapter() As PhoneMonitoringBF.IvwCompaniesByNameDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCompaniesByNameDataAdapter
            Return PolicyInjection.Create(Of vwCompaniesByNameDataAdapter, IvwCompaniesByNameDataAdapter)()
        End Function
        Public Overridable Function GetvwCompaniesDataAdapter() As PhoneMonitoringBF.IvwCompaniesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCompaniesDataAdapter
            Return PolicyInjection.Create(Of vwCompaniesDataAdapter, IvwCompaniesDataAdapter)()
        End Function
        ''' <summary>
        ''' As with the suburbs pair, vwcContactsDataAdapter is its own class and interface,
        ''' distinct from vwContactsDataAdapter above; swapping the getters would hand callers a
        ''' different adapter.
        ''' </summary>
        Public Overridable Function GetvwcContactsDataAdapter() As PhoneMonitoringBF.IvwcContactsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwcContactsDataAdapter
            Return PolicyInjection.Create(Of vwcContactsDataAdapter, IvwcContactsDataAdapter)()
        End Function
        Public Overridable Function GetvwCallDataAdapter() As PhoneMonitoringBF.IvwCallDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwCallDataAdapter
            Return PolicyInjection.Create(Of vwCallDataAdapter, IvwCallDataAdapter)()
        End Function
        Public Overridable Function GetvwAttachmentTypeDataAdapter() As PhoneMonitoringBF.IvwAttachmentTypeDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwAttachmentTypeDataAdapter
            Return PolicyInjection.Create(Of vwAttachmentTypeDataAdapter, IvwAttachmentTypeDataAdapter)()
        End Function
        Public Overridable Function GetvwAttachmentDataAdapter() As PhoneMonitoringBF.IvwAttachmentDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwAttachmentDataAdapter
            Return PolicyInjection.Create(Of vwAttachmentDataAdapter, IvwAttachmentDataAdapter)()
        End Function
        ''' <summary>
        ''' Built like every other view adapter; a statistics adapter gets no extra arguments or
        ''' configuration from the factory.
        ''' </summary>
        Public Overridable Function GetvwAllUserStatsDataAdapter() As PhoneMonitoringBF.IvwAllUserStatsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwAllUserStatsDataAdapter
            Return PolicyInjection.Create(Of vwAllUserStatsDataAdapter, IvwAllUserStatsDataAdapter)()
        End Function
        Public Overridable Function GetvwAddressTypesDataAdapter() As PhoneMonitoringBF.IvwAddressTypesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwAddressTypesDataAdapter
            Return PolicyInjection.Create(Of vwAddressTypesDataAdapter, IvwAddressTypesDataAdapter)()
        End Function
        Public Overridable Function GetvwAddressDataAdapter() As PhoneMonitoringBF.IvwAddressDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetvwAddressDataAdapter
            Return PolicyInjection.Create(Of vwAddressDataAdapter, IvwAddressDataAdapter)()
        End Function
        ''' <summary>
        ''' The s-prefixed adapters follow with the same pattern. Adding any new adapter means
        ''' adding its member to IDataAdapterFactory and a getter of this form with a matching class
        ''' and interface pair.
        ''' </summary>
        Public Overridable Function GetsLogonDataAdapter() As PhoneMonitoringBF.IsLogonDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetsLogonDataAdapter
            Return PolicyInjection.Create(Of sLogonDataAdapter, IsLogonDataAdapter)()
        End Function
        Public Overridable Function GetsCompaniesDataAdapter() As PhoneMonitoringBF.IsCompaniesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetsCompaniesDataAdapter
            Return PolicyInjection.Create(Of sCompaniesDataAdapter, IsCompaniesDataAdapter)()
        End Function
        Public Overridable Function GetsCallsDataAdapter() As PhoneMonitoringBF.IsCallsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetsCallsDataAdapter
            Return PolicyInjection.Create(Of sCallsDataAdapter, IsCallsDataAdapter)()
        End Function
        Public Overridable Function GetsAttachmentDataAdapter() As PhoneMonitoringBF.IsAttachmentDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetsAttachmentDataAdapter
            Return PolicyInjection.Create(Of sAttachmentDataAdapter, IsAttachmentDataAdapter)()
        End Function
        ''' <summary>
        ''' The x-prefixed adapters follow. xSalutationDataAdapter below pairs with
        ''' IxSalutationDataAdapter even though the view getter above uses the name Salute, so names
        ''' in each Create must be copied from the interface member rather than inferred from
        ''' neighbours.
        ''' </summary>
        Public Overridable Function GetxUsersDataAdapter() As PhoneMonitoringBF.IxUsersDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxUsersDataAdapter
            Return PolicyInjection.Create(Of xUsersDataAdapter, IxUsersDataAdapter)()
        End Function
        Public Overridable Function GetxSuburbsDataAdapter() As PhoneMonitoringBF.IxSuburbsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxSuburbsDataAdapter
            Return PolicyInjection.Create(Of xSuburbsDataAdapter, IxSuburbsDataAdapter)()
        End Function
        Public Overridable Function GetxStatusDataAdapter() As PhoneMonitoringBF.IxStatusDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxStatusDataAdapter
            Return PolicyInjection.Create(Of xStatusDataAdapter, IxStatusDataAdapter)()
        End Function
        Public Overridable Function GetxStatesDataAdapter() As PhoneMonitoringBF.IxStatesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxStatesDataAdapter
            Return PolicyInjection.Create(Of xStatesDataAdapter, IxStatesDataAdapter)()
        End Function
        Public Overridable Function GetxSalutationDataAdapter() As PhoneMonitoringBF.IxSalutationDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxSalutationDataAdapter
            Return PolicyInjection.Create(Of xSalutationDataAdapter, IxSalutationDataAdapter)()
        End Function
        Public Overridable Function GetxPrivilegesDataAdapter() As PhoneMonitoringBF.IxPrivilegesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxPrivilegesDataAdapter
            Return PolicyInjection.Create(Of xPrivilegesDataAdapter, IxPrivilegesDataAdapter)()
        End Function
        Public Overridable Function GetxPostcodesDataAdapter() As PhoneMonitoringBF.IxPostcodesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxPostcodesDataAdapter
            Return PolicyInjection.Create(Of xPostcodesDataAdapter, IxPostcodesDataAdapter)()
        End Function
        Public Overridable Function GetxLicenseServerDataAdapter() As PhoneMonitoringBF.IxLicenseServerDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxLicenseServerDataAdapter
            Return PolicyInjection.Create(Of xLicenseServerDataAdapter, IxLicenseServerDataAdapter)()
        End Function
        Public Overridable Function GetxLicensesDataAdapter() As PhoneMonitoringBF.IxLicensesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxLicensesDataAdapter
            Return PolicyInjection.Create(Of xLicensesDataAdapter, IxLicensesDataAdapter)()
        End Function
        Public Overridable Function GetxErrorLoggingDataAdapter() As PhoneMonitoringBF.IxErrorLoggingDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxErrorLoggingDataAdapter
            Return PolicyInjection.Create(Of xErrorLoggingDataAdapter, IxErrorLoggingDataAdapter)()
        End Function
        Public Overridable Function GetxDepartmentDataAdapter() As PhoneMonitoringBF.IxDepartmentDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxDepartmentDataAdapter
            Return PolicyInjection.Create(Of xDepartmentDataAdapter, IxDepartmentDataAdapter)()
        End Function
        Public Overridable Function GetxDefaultsDataAdapter() As PhoneMonitoringBF.IxDefaultsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxDefaultsDataAdapter
            Return PolicyInjection.Create(Of xDefaultsDataAdapter, IxDefaultsDataAdapter)()
        End Function
        Public Overridable Function GetxCountriesDataAdapter() As PhoneMonitoringBF.IxCountriesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxCountriesDataAdapter
            Return PolicyInjection.Create(Of xCountriesDataAdapter, IxCountriesDataAdapter)()
        End Function
        Public Overridable Function GetxContactsDataAdapter() As PhoneMonitoringBF.IxContactsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxContactsDataAdapter
            Return PolicyInjection.Create(Of xContactsDataAdapter, IxContactsDataAdapter)()
        End Function
        Public Overridable Function GetxConfigurationsDataAdapter() As PhoneMonitoringBF.IxConfigurationsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxConfigurationsDataAdapter
            Return PolicyInjection.Create(Of xConfigurationsDataAdapter, IxConfigurationsDataAdapter)()
        End Function
        Public Overridable Function GetxCompanyTypesDataAdapter() As PhoneMonitoringBF.IxCompanyTypesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxCompanyTypesDataAdapter
            Return PolicyInjection.Create(Of xCompanyTypesDataAdapter, IxCompanyTypesDataAdapter)()
        End Function
        Public Overridable Function GetxCompaniesDataAdapter() As PhoneMonitoringBF.IxCompaniesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxCompaniesDataAdapter
            Return PolicyInjection.Create(Of xCompaniesDataAdapter, IxCompaniesDataAdapter)()
        End Function
        Public Overridable Function GetxAttachmentTypeDataAdapter() As PhoneMonitoringBF.IxAttachmentTypeDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxAttachmentTypeDataAdapter
            Return PolicyInjection.Create(Of xAttachmentTypeDataAdapter, IxAttachmentTypeDataAdapter)()
        End Function
        Public Overridable Function GetxAttachmentDataAdapter() As PhoneMonitoringBF.IxAttachmentDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxAttachmentDataAdapter
            Return PolicyInjection.Create(Of xAttachmentDataAdapter, IxAttachmentDataAdapter)()
        End Function
        Public Overridable Function GetxAddressTypesDataAdapter() As PhoneMonitoringBF.IxAddressTypesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxAddressTypesDataAdapter
            Return PolicyInjection.Create(Of xAddressTypesDataAdapter, IxAddressTypesDataAdapter)()
        End Function
        ''' <summary>
        ''' The x-prefixed group ends here. The plural xAddresses pair is used while the view getter
        ''' uses vwAddress, so class and interface names cannot be derived from one another by a
        ''' fixed rule.
        ''' </summary>
        Public Overridable Function GetxAddressesDataAdapter() As PhoneMonitoringBF.IxAddressesDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetxAddressesDataAdapter
            Return PolicyInjection.Create(Of xAddressesDataAdapter, IxAddressesDataAdapter)()
        End Function
        ''' <summary>
        ''' The remaining adapter getters carry no prefix. They are built the same way, so any
        ''' policies configured for these interfaces apply just as they do for the prefixed
        ''' adapters.
        ''' </summary>
        Public Overridable Function GetUserInfoDataAdapter() As PhoneMonitoringBF.IUserInfoDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetUserInfoDataAdapter
            Return PolicyInjection.Create(Of UserInfoDataAdapter, IUserInfoDataAdapter)()
        End Function
        Public Overridable Function GetCompanyTradeAsDataAdapter() As PhoneMonitoringBF.ICompanyTradeAsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCompanyTradeAsDataAdapter
            Return PolicyInjection.Create(Of CompanyTradeAsDataAdapter, ICompanyTradeAsDataAdapter)()
        End Function
        Public Overridable Function GetCallStatusDataAdapter() As PhoneMonitoringBF.ICallStatusDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCallStatusDataAdapter
            Return PolicyInjection.Create(Of CallStatusDataAdapter, ICallStatusDataAdapter)()
        End Function
        ''' <summary>
        ''' CallsDataAdapter, sCallsDataAdapter and vwCallDataAdapter are three separate classes,
        ''' and which one a caller receives depends only on which getter it calls.
        ''' </summary>
        Public Overridable Function GetCallsDataAdapter() As PhoneMonitoringBF.ICallsDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCallsDataAdapter
            Return PolicyInjection.Create(Of CallsDataAdapter, ICallsDataAdapter)()
        End Function
        Public Overridable Function GetCallReferralDataAdapter() As PhoneMonitoringBF.ICallReferralDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCallReferralDataAdapter
            Return PolicyInjection.Create(Of CallReferralDataAdapter, ICallReferralDataAdapter)()
        End Function
        Public Overridable Function GetCallPriorityDataAdapter() As PhoneMonitoringBF.ICallPriorityDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCallPriorityDataAdapter
            Return PolicyInjection.Create(Of CallPriorityDataAdapter, ICallPriorityDataAdapter)()
        End Function
        Public Overridable Function GetCallMessageDataAdapter() As PhoneMonitoringBF.ICallMessageDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCallMessageDataAdapter
            Return PolicyInjection.Create(Of CallMessageDataAdapter, ICallMessageDataAdapter)()
        End Function
        Public Overridable Function GetCallEnquiryTypeDataAdapter() As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter Implements PhoneMonitoringBF.IDataAdapterFactory.GetCallEnquiryTypeDataAdapter
            Return PolicyInjection.Create(Of CallEnquiryTypeDataAdapter, ICallEnquiryTypeDataAdapter)()
        End Function

        ''' <summary>
        ''' Starts a unit of work at the given isolation level by constructing a DeklaritTransaction
        ''' directly. Unlike the adapters it does not go through PolicyInjection, so no configured
        ''' handlers wrap it. The method is not Overridable, so a subclass cannot override it.
        ''' </summary>
        Public Function GetDeklaritTransaction(ByVal level As System.Data.IsolationLevel) As Deklarit.Data.IDeklaritTransaction Implements Deklarit.Configuration.IConnectedDataAdapterFactory.GetDeklaritTransaction
            ' Each call returns a new transaction and the factory keeps no reference, so anything
            ' that completes or discards it has to be done through the returned object.
            Return New DeklaritTransaction(level)
        End Function

        ''' <summary>
        ''' Parameterless overload: the isolation level is whatever DeklaritTransaction's own
        ''' constructor chooses, and this class sets none.
        ''' </summary>
        Public Function GetDeklaritTransaction() As Deklarit.Data.IDeklaritTransaction Implements Deklarit.Configuration.IConnectedDataAdapterFactory.GetDeklaritTransaction
            Return New DeklaritTransaction
        End Function

        ''' <summary>
        ''' Reads and writes the configuration source held by EnterpriseLibrary.Instance rather than
        ''' a field of this factory. A value set through one factory is therefore seen through every
        ''' other factory and by any other code reading that instance.
        ''' </summary>
        Public Property EnterpriseLibraryConfigurationContext() _
        As Object Implements Deklarit.Configuration.IConnectedDataAdapterFactory.EnterpriseLibraryConfigurationContext
            Get
                ' The value comes back typed as Object, so callers must cast it to
                ' IConfigurationSource themselves.
                Return EnterpriseLibrary.Instance.ConfigurationContext
            End Get
            Set(ByVal Value As Object)
                ' Option Strict On forbids the implicit narrowing from Object, so the explicit
                ' CType is required. A non-null value that does not implement IConfigurationSource
                ' throws InvalidCastException here, while Nothing passes through as Nothing.
                EnterpriseLibrary.Instance.ConfigurationContext = _
                  CType(Value, _
                    Microsoft.Practices.EnterpriseLibrary.Common.Configuration.IConfigurationSource)
            End Set
        End Property

        ''' <summary>
        ''' The property carries the name of its interface type. It forwards to
        ''' Deklarit.Configuration.Configuration.Instance, reached through the type, so like the
        ''' property above it is shared state rather than per-factory.
        ''' </summary>
        Public Property IDeklaritConfiguration() _
           As Deklarit.Configuration.IDeklaritConfiguration Implements Deklarit.Configuration.IConnectedDataAdapterFactory.IDeklaritConfiguration
            Get
                Return Deklarit.Configuration.Configuration.Instance
            End Get
            Set(ByVal Value As Deklarit.Configuration.IDeklaritConfiguration)
                ' The assigned value, Nothing included, goes straight to the Instance setter with
                ' no check or conversion here, unlike the cast in the property above.
                Deklarit.Configuration.Configuration.Instance = Value
            End Set
        End Property


    End Class
End Namespace
