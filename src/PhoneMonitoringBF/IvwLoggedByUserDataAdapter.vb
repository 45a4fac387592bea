Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwLoggedByUserDataAdapter

        Function FillPage(ByVal dataSet As vwLoggedByUserDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwLoggedByUserDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal intCallID As Long) As Integer
        ''' <summary>
        ''' intCallID is declared Long, so a Long call key passes without conversion, unlike the
        ''' Integer keys on the attachment adapters. GetRecordCount takes the same key.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwLoggedByUserDataSet, ByVal intCallID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwLoggedByUserDataSet, ByVal intCallID As Long) As Integer
        Property Filter() As String

    End Interface 'IvwLoggedByUserDataAdapter 
End Namespace
