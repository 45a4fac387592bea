' Defines the dataset operations for call priorities: update, whole-table count, full and paged
' fill, and lookup by callPriorityID.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICallPriorityDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As CallPriorityDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function FillByCallPriorityID(ByVal dataSet As CallPriorityDataSet, ByVal callPriorityID As Long) As Boolean
        Function Fill(ByVal dataSet As CallPriorityDataSet) As Integer
        ''' <summary>
        ''' This shares its parameters with FillByCallPriorityID but returns Integer instead of
        ''' Boolean. Visual Basic does not overload on return type alone, so the two members need
        ''' different names.
        ''' </summary>
        Function Fill(ByVal dataSet As CallPriorityDataSet, ByVal callPriorityID As Long) As Integer
    End Interface 'ICallPriorityDataAdapter

End Namespace
