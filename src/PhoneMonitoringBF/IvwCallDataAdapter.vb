Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data


Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCallDataAdapter

        ''' <summary>
        ''' This interface has no Filter property, unlike most reference adapters here.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCallDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCallDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal dateStart As Date, ByVal dateEnd As Date, ByVal blnEnableDate As Boolean, ByVal lngCompanyID As Long, ByVal lngTradeAsID As Long, ByVal lngStatusID As Long, ByVal lngPriorityID As Long, ByVal lngReferToID As Long, ByVal lngCustomerID As Long, ByVal lngEnquiryTypeID As Long) As Integer
        ''' <summary>
        ''' Every filter is a value type, so none can be Nothing: dates fall back to Date.MinValue
        ''' and Long IDs to 0. The dates must be supplied even when blnEnableDate is False. Eleven
        ''' positional values make named arguments the safer call form.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCallDataSet, ByVal dateStart As Date, ByVal dateEnd As Date, ByVal blnEnableDate As Boolean, ByVal lngCompanyID As Long, ByVal lngTradeAsID As Long, ByVal lngStatusID As Long, ByVal lngPriorityID As Long, ByVal lngReferToID As Long, ByVal lngCustomerID As Long, ByVal lngEnquiryTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCallDataSet, ByVal dateStart As Date, ByVal dateEnd As Date, ByVal blnEnableDate As Boolean, ByVal lngCompanyID As Long, ByVal lngTradeAsID As Long, ByVal lngStatusID As Long, ByVal lngPriorityID As Long, ByVal lngReferToID As Long, ByVal lngCustomerID As Long, ByVal lngEnquiryTypeID As Long) As Integer
    End Interface 'IvwCallDataAdapter 
End Namespace
