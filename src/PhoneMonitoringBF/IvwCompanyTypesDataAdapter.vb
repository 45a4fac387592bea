Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwCompanyTypesDataAdapter

        ''' <summary>
        ''' Typed and untyped overloads resolve on the argument's declared type.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwCompanyTypesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer
        ''' <summary>
        ''' strCompanyType comes before blnShow in the count, page and full search alike; blnShow is
        ''' a Boolean, so every search passes True or False.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwCompanyTypesDataAdapter 
End Namespace
