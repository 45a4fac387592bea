Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xAttachment table through an xAttachmentDataSet. Each attachment names its type.
''' </summary>
Public Class xAttachmentDataAdapter
    Inherits TableDataAdapter
    Implements IxAttachmentDataAdapter

    Public Sub New()
        ' Four column names paired by position with four DbTypes. ForeignID is sent as Int16,
        ' matching the Int16 column of xAttachmentDataTable. AttachmentTypeID points at
        ' xAttachmentType, which in turn lists xAttachment among the tables referring to it.
        MyBase.New("xAttachment", True, New String() {"AttachmentID", "ForeignID", "AttachmentFileName", "AttachmentTypeID"}, New DbType() {DbType.Int64, DbType.Int16, DbType.AnsiString, DbType.Int64},
                   New String() {"AttachmentTypeID=xAttachmentType"}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxAttachmentDataAdapter.Update
        ' The DataSet is handed to UpdateRows unchanged, and its count is returned.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxAttachmentDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAttachmentDataAdapter.FillPage
        ' Unfiltered paged fill; GetRecordCount gives the total to page over.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxAttachmentDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer Implements IxAttachmentDataAdapter.GetRecordCountByAttachmentTypeID
        ' AttachmentTypeID is the only filter column this adapter offers, matching its single
        ' Column=Table entry in the constructor.
        Return CountRows("AttachmentTypeID", attachmentTypeID)
    End Function

    Public Function FillPageByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAttachmentDataAdapter.FillPageByAttachmentTypeID
        Return FillRows(dataSet, "AttachmentTypeID", attachmentTypeID, startRow, maxRows)
    End Function

    Public Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long) As Integer Implements IxAttachmentDataAdapter.FillByAttachmentTypeID
        Return FillRows(dataSet, "AttachmentTypeID", attachmentTypeID, 0, -1)
    End Function

    Public Function FillByAttachmentID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Boolean Implements IxAttachmentDataAdapter.FillByAttachmentID
        ' Reports the key lookup as a Boolean, where the Fill overload taking an attachment ID
        ' throws instead.
        Return FillByKey(dataSet, attachmentID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xAttachmentDataSet) As Integer Implements IxAttachmentDataAdapter.Fill
        ' VB picks this typed overload for an xAttachmentDataSet argument; it makes the same call
        ' as the DataSet override.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no attachment has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Integer Implements IxAttachmentDataAdapter.Fill
        ' Row count result from the same key lookup as FillByAttachmentID.
        Return FillOrThrow(dataSet, attachmentID)
    End Function
End Class
End Namespace
