Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xAttachmentType table through an xAttachmentTypeDataSet. Attachments refer to a type.
''' </summary>
Public Class xAttachmentTypeDataAdapter
    Inherits TableDataAdapter
    Implements IxAttachmentTypeDataAdapter

    Public Sub New()
        ' Three columns paired with three DbTypes, with AttachmentTypeIsActive sent as Boolean.
        ' The empty third array means no column points elsewhere. The fourth array, in
        ' Table=Column form, lists xAttachment as referring here through AttachmentTypeID.
        MyBase.New("xAttachmentType", True, New String() {"AttachmentTypeID", "AttachmentTypeDescription", "AttachmentTypeIsActive"}, New DbType() {DbType.Int64, DbType.AnsiString, DbType.Boolean},
                   New String() {}, New String() {"xAttachment=AttachmentTypeID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxAttachmentTypeDataAdapter.Update
        ' Takes any DataSet to match the base signature; saving is left to UpdateRows.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxAttachmentTypeDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAttachmentTypeDataAdapter.FillPage
        ' With no foreign key columns, this adapter offers only whole-table, paged and by-key
        ' reads, with no filtered variants.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxAttachmentTypeDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Boolean Implements IxAttachmentTypeDataAdapter.FillByAttachmentTypeID
        ' Boolean result from the key lookup; the Fill overload taking a key throws instead.
        Return FillByKey(dataSet, attachmentTypeID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xAttachmentTypeDataSet) As Integer Implements IxAttachmentTypeDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no attachment type has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Integer Implements IxAttachmentTypeDataAdapter.Fill
        ' Row count from the same lookup as FillByAttachmentTypeID.
        Return FillOrThrow(dataSet, attachmentTypeID)
    End Function
End Class
End Namespace
