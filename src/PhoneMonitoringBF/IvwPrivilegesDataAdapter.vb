Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwPrivilegesDataAdapter

        Function FillPage(ByVal dataSet As vwPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwPrivilegesDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strDescription As String) As Integer
        ''' <summary>
        ''' strDescription is the only search value and GetRecordCount takes it alone. A
        ''' vwPrivilegesDataSet variable reaches the typed overloads; a DataSet variable reaches the
        ''' untyped ones.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwPrivilegesDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwPrivilegesDataSet, ByVal strDescription As String) As Integer
        Property Filter() As String

    End Interface 'IvwPrivilegesDataAdapter 
End Namespace
