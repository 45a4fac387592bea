' Defines the dataset operations for calls. Alongside update, a whole-table count and full and
' paged fills, there are eight foreign-key groups: CallEnquiryTypeID, xUserLoggedByUserID,
' CompanyTradeAsID, ContactID, UserID, CallReferralID, CallPriorityID and CallStatusID. Each group
' is a count, a paged fill and a full fill keyed on one Long. A single call is looked up by callID
' through FillBycallID or through the two-argument Fill.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICallsDataAdapter

        ''' <summary>
        ''' Update and one Fill overload take a plain System.Data.DataSet, and every other fill
        ''' requires a CallsDataSet. A caller holding only a DataSet variable can therefore reach
        ''' just those two members.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' startRow and maxRows are Integer while every key in this interface is Long. In every
        ''' FillPage method the paging pair comes after the dataset and any key.
        ''' </summary>
        Function FillPage(ByVal dataSet As CallsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' This overloads the typed Fill further down. Visual Basic picks the overload at compile
        ''' time from the argument's declared type, so a dataset held in a DataSet-typed variable
        ''' binds here and not to the typed version.
        ''' </summary>
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByCallEnquiryTypeID(ByVal callEnquiryTypeID As Long) As Integer
        ''' <summary>
        ''' The three methods of a group share one key. Pass the same callEnquiryTypeID to
        ''' GetRecordCountByCallEnquiryTypeID and to this method when the count should describe
        ''' these pages.
        ''' </summary>
        Function FillPageByCallEnquiryTypeID(ByVal dataSet As CallsDataSet, ByVal callEnquiryTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCallEnquiryTypeID(ByVal dataSet As CallsDataSet, ByVal callEnquiryTypeID As Long) As Integer
        ''' <summary>
        ''' xUserLoggedByUserID and UserID are separate keys, each with its own group. Filtering by
        ''' one does not use the other.
        ''' </summary>
        Function GetRecordCountByxUserLoggedByUserID(ByVal xUserLoggedByUserID As Long) As Integer
        Function FillPageByxUserLoggedByUserID(ByVal dataSet As CallsDataSet, ByVal xUserLoggedByUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByxUserLoggedByUserID(ByVal dataSet As CallsDataSet, ByVal xUserLoggedByUserID As Long) As Integer
        Function GetRecordCountByCompanyTradeAsID(ByVal companyTradeAsID As Long) As Integer
        Function FillPageByCompanyTradeAsID(ByVal dataSet As CallsDataSet, ByVal companyTradeAsID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCompanyTradeAsID(ByVal dataSet As CallsDataSet, ByVal companyTradeAsID As Long) As Integer
        Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
        Function FillPageByContactID(ByVal dataSet As CallsDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByContactID(ByVal dataSet As CallsDataSet, ByVal contactID As Long) As Integer
        Function GetRecordCountByUserID(ByVal userID As Long) As Integer
        Function FillPageByUserID(ByVal dataSet As CallsDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByUserID(ByVal dataSet As CallsDataSet, ByVal userID As Long) As Integer
        Function GetRecordCountByCallReferralID(ByVal callReferralID As Long) As Integer
        Function FillPageByCallReferralID(ByVal dataSet As CallsDataSet, ByVal callReferralID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCallReferralID(ByVal dataSet As CallsDataSet, ByVal callReferralID As Long) As Integer
        Function GetRecordCountByCallPriorityID(ByVal callPriorityID As Long) As Integer
        Function FillPageByCallPriorityID(ByVal dataSet As CallsDataSet, ByVal callPriorityID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCallPriorityID(ByVal dataSet As CallsDataSet, ByVal callPriorityID As Long) As Integer
        Function GetRecordCountByCallStatusID(ByVal callStatusID As Long) As Integer
        Function FillPageByCallStatusID(ByVal dataSet As CallsDataSet, ByVal callStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCallStatusID(ByVal dataSet As CallsDataSet, ByVal callStatusID As Long) As Integer
        ''' <summary>
        ''' This returns Boolean, while Fill with the same two arguments returns Integer. The two
        ''' cannot share a name because Visual Basic does not overload on return type alone.
        ''' </summary>
        Function FillBycallID(ByVal dataSet As CallsDataSet, ByVal callID As Long) As Boolean
        Function Fill(ByVal dataSet As CallsDataSet) As Integer
        Function Fill(ByVal dataSet As CallsDataSet, ByVal callID As Long) As Integer
    End Interface 'ICallsDataAdapter

End Namespace
