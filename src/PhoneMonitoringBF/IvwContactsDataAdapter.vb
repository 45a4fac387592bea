Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwContactsDataAdapter

        Function FillPage(ByVal dataSet As vwContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwContactsDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String) As Integer
        ''' <summary>
        ''' strCode, strFirstName and strLastName are all Strings in that order, so swapping first
        ''' and last name compiles silently; named arguments guard against it. GetRecordCount uses
        ''' the same order.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwContactsDataSet, ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwContactsDataSet, ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String) As Integer
        Property Filter() As String

    End Interface 'IvwContactsDataAdapter 
End Namespace
