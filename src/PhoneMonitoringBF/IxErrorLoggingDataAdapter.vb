Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxErrorLoggingDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xErrorLoggingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByUserID(ByVal userID As Long) As Integer
        ''' <summary>
        ''' The userID comes before startRow and maxRows.
        ''' </summary>
        Function FillPageByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer. IxUsersDataAdapter.FillByUserID returns Boolean, so the same name
        ''' yields an Integer here and a Boolean there.
        ''' </summary>
        Function FillByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long) As Integer

        ''' <summary>
        ''' The name is spelled with a lowercase d, unlike the ID members elsewhere. Visual Basic
        ''' names ignore case, so a caller writing FillByLogID binds here as well.
        ''' </summary>
        Function FillByLogId(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Boolean
        Function Fill(ByVal dataSet As xErrorLoggingDataSet) As Integer
        Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Integer
    End Interface 'IxErrorLoggingDataAdapter

End Namespace
