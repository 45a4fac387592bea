Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxAttachmentDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' This is the only fill that takes a plain DataSet.
        ''' </summary>
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer
        ''' <summary>
        ''' The key goes between the dataset and startRow and maxRows, as in every FillPageBy member
        ''' of these interfaces.
        ''' </summary>
        Function FillPageByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        ''' <summary>
        ''' Returns Integer. IxAttachmentTypeDataAdapter has a member of the same name that returns
        ''' Boolean and takes xAttachmentTypeDataSet instead.
        ''' </summary>
        Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long) As Integer

        ''' <summary>
        ''' Returns Boolean, unlike the Integer returned by the Fill below that takes the same
        ''' parameters.
        ''' </summary>
        Function FillByAttachmentID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Boolean
        Function Fill(ByVal dataSet As xAttachmentDataSet) As Integer
        Function Fill(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Integer
    End Interface 'IxAttachmentDataAdapter

End Namespace
