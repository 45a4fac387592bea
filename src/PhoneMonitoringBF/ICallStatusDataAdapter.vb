' Defines the dataset operations for call statuses: update, whole-table count, full and paged
' fill, and lookup by callStatusID.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICallStatusDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As CallStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function FillByCallStatusID(ByVal dataSet As CallStatusDataSet, ByVal callStatusID As Long) As Boolean
        Function Fill(ByVal dataSet As CallStatusDataSet) As Integer
        ''' <summary>
        ''' The arguments match FillByCallStatusID but the result type does not. Since Visual Basic
        ''' cannot overload on return type, the Boolean form carries a separate name.
        ''' </summary>
        Function Fill(ByVal dataSet As CallStatusDataSet, ByVal callStatusID As Long) As Integer
    End Interface 'ICallStatusDataAdapter

End Namespace
