Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IxAttachmentTypeDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer

        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As xAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ''' <summary>
        ''' Returns Boolean. The member of the same name on IxAttachmentDataAdapter returns Integer,
        ''' so the two cannot stand in for each other.
        ''' </summary>
        Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Boolean
        Function Fill(ByVal dataSet As xAttachmentTypeDataSet) As Integer
        ''' <summary>
        ''' Has the same parameter types as FillByAttachmentTypeID above but returns Integer; the
        ''' method name, not the arguments, chooses between them.
        ''' </summary>
        Function Fill(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Integer
    End Interface 'IxAttachmentTypeDataAdapter

End Namespace
