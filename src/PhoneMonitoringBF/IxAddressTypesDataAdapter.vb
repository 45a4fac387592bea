Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxAddressTypesDataAdapter

        ''' <summary>
        ''' Update has one overload, and it takes the plain DataSet, while most fills here take
        ''' xAddressTypesDataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        ''' <summary>
        ''' FillPage has only a typed overload; unlike Fill and Update, none of its forms takes a
        ''' plain DataSet.
        ''' </summary>
        Function FillPage(ByVal dataSet As xAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean, not a count. IxAddressesDataAdapter has a member of the same name that
        ''' returns Integer and sits beside a count and a paged fill.
        ''' </summary>
        Function FillByAddressTypeID(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Boolean
        Function Fill(ByVal dataSet As xAddressTypesDataSet) As Integer
        Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Integer
    End Interface 'IxAddressTypesDataAdapter

End Namespace
