' Defines the dataset operations for company trade-as records: update, whole-table count and
' fills, a group keyed on companyID, and lookup by companyTradeAsID in a Boolean form and an
' Integer form.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICompanyTradeAsDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As CompanyTradeAsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
        ''' <summary>
        ''' When paging by one company, use the same companyID here as in GetRecordCountByCompanyID.
        ''' </summary>
        Function FillPageByCompanyID(ByVal dataSet As CompanyTradeAsDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCompanyID(ByVal dataSet As CompanyTradeAsDataSet, ByVal companyID As Long) As Integer
        ''' <summary>
        ''' The arguments match the two-argument Fill below, but the result is Boolean. Visual Basic
        ''' cannot overload by return type, so this form gets its own name.
        ''' </summary>
        Function FillByCompanyTradeAsID(ByVal dataSet As CompanyTradeAsDataSet, ByVal companyTradeAsID As Long) As Boolean
        Function Fill(ByVal dataSet As CompanyTradeAsDataSet) As Integer
        Function Fill(ByVal dataSet As CompanyTradeAsDataSet, ByVal companyTradeAsID As Long) As Integer
    End Interface 'ICompanyTradeAsDataAdapter

End Namespace
