' Defines one getter per data adapter, and each getter returns that adapter's interface rather
' than a class. Callers obtain adapters through an IDataAdapterFactory and depend only on the
' returned contracts, while an implementation decides which concrete adapter stands behind each
' getter. No getter takes arguments, so anything an adapter needs must come from the implementing
' factory itself. The getters fall into groups by prefix: vw, s, x and unprefixed.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This interface defines a factory for data adapters.  It allows you to decouple the creation
    ''' of data adapters from your code and design it to your business logic.
    ''' </summary>
    ''' <remarks>
    ''' All data adapter interfaces are specified explicity but are copies of all the methods that are 
    ''' implemented in the concrete type.  
    ''' </remarks>
    Public Interface IDataAdapterFactory

        ''' <summary>
        ''' The vw getters run from here down to vwAddress. The interfaces returned for vwCompanies
        ''' and vwMessage, for instance, have no Update, so data read through them cannot be written
        ''' back through that adapter.
        ''' </summary>
        Function GetvwUsersByExactUserNameDataAdapter() As IvwUsersByExactUserNameDataAdapter
        ''' <summary>
        ''' vwUsers and vwUsersByExactUserName are separate getters returning separate interface
        ''' types. Choose between them by the search signature you need.
        ''' </summary>
        Function GetvwUsersDataAdapter() As IvwUsersDataAdapter
        Function GetvwSuburbsDataAdapter() As IvwSuburbsDataAdapter
        Function GetvwStatusDataAdapter() As IvwStatusDataAdapter
        Function GetvwStatesDataAdapter() As IvwStatesDataAdapter
        Function GetvwSaluteDataAdapter() As IvwSaluteDataAdapter
        Function GetvwPrivilegesDataAdapter() As IvwPrivilegesDataAdapter
        Function GetvwPostcodesDataAdapter() As IvwPostcodesDataAdapter
        Function GetvwMessageDataAdapter() As IvwMessageDataAdapter
        Function GetvwLoggedByUserDataAdapter() As IvwLoggedByUserDataAdapter
        Function GetvwLicensesDataAdapter() As IvwLicensesDataAdapter
        Function GetvwDepartmentDataAdapter() As IvwDepartmentDataAdapter
        Function GetvwDefaultsDataAdapter() As IvwDefaultsDataAdapter
        ''' <summary>
        ''' vwcSuburbs and vwSuburbs are distinct members with distinct return types, as are
        ''' vwcContacts and vwContacts.
        ''' </summary>
        Function GetvwcSuburbsDataAdapter() As IvwcSuburbsDataAdapter
        Function GetvwCountriesDataAdapter() As IvwCountriesDataAdapter
        Function GetvwContactsDataAdapter() As IvwContactsDataAdapter
        Function GetvwConfigurationsDataAdapter() As IvwConfigurationsDataAdapter
        Function GetvwCompanyTypesDataAdapter() As IvwCompanyTypesDataAdapter
        Function GetvwCompanyTypeByBlnShowDataAdapter() As IvwCompanyTypeByBlnShowDataAdapter
        Function GetvwCompanyInfoContactsDataAdapter() As IvwCompanyInfoContactsDataAdapter
        Function GetvwCompaniesByNameDataAdapter() As IvwCompaniesByNameDataAdapter
        Function GetvwCompaniesDataAdapter() As IvwCompaniesDataAdapter
        Function GetvwcContactsDataAdapter() As IvwcContactsDataAdapter
        Function GetvwCallDataAdapter() As IvwCallDataAdapter
        Function GetvwAttachmentTypeDataAdapter() As IvwAttachmentTypeDataAdapter
        Function GetvwAttachmentDataAdapter() As IvwAttachmentDataAdapter
        Function GetvwAllUserStatsDataAdapter() As IvwAllUserStatsDataAdapter
        Function GetvwAddressTypesDataAdapter() As IvwAddressTypesDataAdapter
        Function GetvwAddressDataAdapter() As IvwAddressDataAdapter
        ''' <summary>
        ''' All four s getters return interfaces that offer fills, counts and a read-write Filter
        ''' string, and none of them has Update. The contract does not say whether repeated calls
        ''' return one instance or several, so it does not settle whether a Filter set by one caller
        ''' is seen by another.
        ''' </summary>
        Function GetsLogonDataAdapter() As IsLogonDataAdapter
        Function GetsCompaniesDataAdapter() As IsCompaniesDataAdapter
        Function GetsCallsDataAdapter() As IsCallsDataAdapter
        Function GetsAttachmentDataAdapter() As IsAttachmentDataAdapter
        ''' <summary>
        ''' The x getters run through GetxAddressesDataAdapter. Their interface types differ from
        ''' the vw ones with similar names, for example IxUsersDataAdapter and IvwUsersDataAdapter.
        ''' </summary>
        Function GetxUsersDataAdapter() As IxUsersDataAdapter
        Function GetxSuburbsDataAdapter() As IxSuburbsDataAdapter
        Function GetxStatusDataAdapter() As IxStatusDataAdapter
        Function GetxStatesDataAdapter() As IxStatesDataAdapter
        Function GetxSalutationDataAdapter() As IxSalutationDataAdapter
        Function GetxPrivilegesDataAdapter() As IxPrivilegesDataAdapter
        Function GetxPostcodesDataAdapter() As IxPostcodesDataAdapter
        Function GetxLicenseServerDataAdapter() As IxLicenseServerDataAdapter
        Function GetxLicensesDataAdapter() As IxLicensesDataAdapter
        Function GetxErrorLoggingDataAdapter() As IxErrorLoggingDataAdapter
        Function GetxDepartmentDataAdapter() As IxDepartmentDataAdapter
        Function GetxDefaultsDataAdapter() As IxDefaultsDataAdapter
        Function GetxCountriesDataAdapter() As IxCountriesDataAdapter
        Function GetxContactsDataAdapter() As IxContactsDataAdapter
        Function GetxConfigurationsDataAdapter() As IxConfigurationsDataAdapter
        Function GetxCompanyTypesDataAdapter() As IxCompanyTypesDataAdapter
        Function GetxCompaniesDataAdapter() As IxCompaniesDataAdapter
        Function GetxAttachmentTypeDataAdapter() As IxAttachmentTypeDataAdapter
        Function GetxAttachmentDataAdapter() As IxAttachmentDataAdapter
        Function GetxAddressTypesDataAdapter() As IxAddressTypesDataAdapter
        Function GetxAddressesDataAdapter() As IxAddressesDataAdapter
        ''' <summary>
        ''' All eight remaining getters return interfaces that include Update. Unlike the vw and s
        ''' search adapters named above, these are the ones through which DataSet changes can be
        ''' passed back.
        ''' </summary>
        Function GetUserInfoDataAdapter() As IUserInfoDataAdapter
        Function GetCompanyTradeAsDataAdapter() As ICompanyTradeAsDataAdapter
        Function GetCallStatusDataAdapter() As ICallStatusDataAdapter
        Function GetCallsDataAdapter() As ICallsDataAdapter
        Function GetCallReferralDataAdapter() As ICallReferralDataAdapter
        Function GetCallPriorityDataAdapter() As ICallPriorityDataAdapter
        Function GetCallMessageDataAdapter() As ICallMessageDataAdapter
        Function GetCallEnquiryTypeDataAdapter() As ICallEnquiryTypeDataAdapter

    End Interface 'IDataAdapterFactory 
End Namespace
