' Defines what callers can do with call enquiry type data through a dataset: write changes back,
' count records, fill everything or one page, and look up by callEnquiryTypeID. Code that holds
' only this interface never depends on the concrete adapter.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICallEnquiryTypeDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As CallEnquiryTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function FillByCallEnquiryTypeID(ByVal dataSet As CallEnquiryTypeDataSet, ByVal callEnquiryTypeID As Long) As Boolean
        Function Fill(ByVal dataSet As CallEnquiryTypeDataSet) As Integer
        ''' <summary>
        ''' This takes the same arguments as FillByCallEnquiryTypeID but returns Integer. Visual
        ''' Basic cannot overload on return type alone, which is why the Boolean form has its own
        ''' name.
        ''' </summary>
        Function Fill(ByVal dataSet As CallEnquiryTypeDataSet, ByVal callEnquiryTypeID As Long) As Integer
    End Interface 'ICallEnquiryTypeDataAdapter

End Namespace
