Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwAttachmentDataAdapter

        Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwAttachmentDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal intAttachmentID As Integer) As Integer
        ''' <summary>
        ''' intAttachmentID sits before startRow and maxRows, all Integer, so a positional mix-up
        ''' compiles; named arguments prevent it. A Long ID needs narrowing to pass.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal intAttachmentID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwAttachmentDataSet, ByVal intAttachmentID As Integer) As Integer
        Property Filter() As String

    End Interface 'IvwAttachmentDataAdapter 
End Namespace
