Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwUsersDataAdapter

        Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwUsersDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
        ''' <summary>
        ''' strName, strDescription and blnIsActive are the search values, in the same order for
        ''' count, page and full search.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwUsersDataAdapter 
End Namespace
