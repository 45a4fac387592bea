Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwAddressTypesDataAdapter

        ''' <summary>
        ''' A DataSet-typed argument selects the untyped overloads below.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer
        ''' <summary>
        ''' strAddressType precedes blnIsActive in the count, page and full search; blnIsActive is a
        ''' Boolean, so every search passes True or False.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwAddressTypesDataAdapter 
End Namespace
