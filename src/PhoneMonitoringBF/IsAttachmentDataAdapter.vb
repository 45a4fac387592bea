Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IsAttachmentDataAdapter

        Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As sAttachmentDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal intForeignID As Integer) As Integer
        ''' <summary>
        ''' intForeignID, startRow and maxRows are all Integer, so swapping them compiles without
        ''' warning; named arguments keep the order explicit. A Long key needs narrowing to fit
        ''' intForeignID.
        ''' </summary>
        Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer) As Integer
        Property Filter() As String

    End Interface 'IsAttachmentDataAdapter 
End Namespace
