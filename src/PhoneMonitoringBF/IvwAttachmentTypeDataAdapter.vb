Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwAttachmentTypeDataAdapter

        Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwAttachmentTypeDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer
        ''' <summary>
        ''' strAttachmentTypeDescription precedes blnIsActive, and the Boolean always carries True
        ''' or False. Count, page and full search take the same two values in the same order.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer
        Property Filter() As String

    End Interface 'IvwAttachmentTypeDataAdapter 
End Namespace
