Namespace PhoneMonitoringBF

''' <summary>
''' Lists the attachments of one record, with their type's description, in file name order.
''' </summary>
Public Class sAttachmentDataAdapter
    Inherits SearchDataAdapter
    Implements IsAttachmentDataAdapter

    Public Sub New()
        ' The three column names match the three select expressions in order; the LEFT JOIN keeps
        ' attachments whose type has no xAttachmentType row, with a null description, and
        ' AttachmentID after the file name gives attachments with equal names a fixed order across
        ' pages.
        MyBase.New("xAttachment", New String() {"AttachmentID", "AttachmentFileName", "AttachmentTypeDescription"}, "TM1.[AttachmentID], TM1.[AttachmentFileName], T2.[AttachmentTypeDescription]",
                   "([xAttachment] TM1 WITH (NOLOCK) LEFT JOIN [xAttachmentType] T2 WITH (NOLOCK) ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])", "TM1.[AttachmentFileName], TM1.[AttachmentID]")
    End Sub

    Public Overrides Property Filter() As String Implements IsAttachmentDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' These overloads take no record and pass straight to the base, so they apply no ForeignID
    ''' condition from Search.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAttachmentDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As sAttachmentDataSet) As Integer Implements IsAttachmentDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAttachmentDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IsAttachmentDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' intForeignID is the record whose attachments are counted or loaded.
    ''' </summary>
    Public Function GetRecordCount(ByVal intForeignID As Integer) As Integer Implements IsAttachmentDataAdapter.GetRecordCount
        ' Count and fills both build their condition through Search, so the count matches the rows
        ' FillPage can return for the same record.
        Return CountRows(Search(intForeignID))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAttachmentDataAdapter.FillPage
        Return FillRows(dataSet, Search(intForeignID), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer) As Integer Implements IsAttachmentDataAdapter.Fill
        ' Start 0 and limit -1 are passed where FillPage passes the caller's paging values.
        Return FillRows(dataSet, Search(intForeignID), 0, -1)
    End Function

    Private Shared Function Search(ByVal intForeignID As Integer) As SearchCondition
        ' Shared and rebuilt on each call, so no condition carries over between calls; the column
        ' is qualified with TM1, the alias of xAttachment in the FROM text.
        Return New SearchCondition().Equal("TM1.[ForeignID]", intForeignID)
    End Function
End Class
End Namespace
