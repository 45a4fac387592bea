Namespace PhoneMonitoringBF

''' <summary>
''' Looks up an attachment by its key.
''' </summary>
Public Class vwAttachmentDataAdapter
    Inherits SearchDataAdapter
    Implements IvwAttachmentDataAdapter

    Public Sub New()
        ' The four names match the select expressions in order. Rows are ordered by AttachmentID,
        ' and xAttachment is read with no join.
        MyBase.New("xAttachment", New String() {"AttachmentID", "ForeignID", "AttachmentTypeID", "AttachmentFileName"}, "TM1.[AttachmentID], TM1.[ForeignID], TM1.[AttachmentTypeID], TM1.[AttachmentFileName]",
                   "[xAttachment] TM1 WITH (NOLOCK)", "TM1.[AttachmentID]")
    End Sub

    ''' <summary>
    ''' Passes straight through to the base so that the interface can expose Filter.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwAttachmentDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' This typed overload only narrows the parameter and ends in the same base FillPage.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAttachmentDataSet) As Integer Implements IvwAttachmentDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwAttachmentDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' intAttachmentID is the key of the attachment to count or load.
    ''' </summary>
    Public Function GetRecordCount(ByVal intAttachmentID As Integer) As Integer Implements IvwAttachmentDataAdapter.GetRecordCount
        ' Search builds a new condition on each call, so for the same key the count matches what
        ' the fill overloads below load.
        Return CountRows(Search(intAttachmentID))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal intAttachmentID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentDataAdapter.FillPage
        ' startRow and maxRows pass to FillRows unchanged.
        Return FillRows(dataSet, Search(intAttachmentID), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAttachmentDataSet, ByVal intAttachmentID As Integer) As Integer Implements IvwAttachmentDataAdapter.Fill
        ' Differs from the FillPage above only in passing 0 and -1 as startRow and maxRows.
        Return FillRows(dataSet, Search(intAttachmentID), 0, -1)
    End Function

    Private Shared Function Search(ByVal intAttachmentID As Integer) As SearchCondition
        ' Only AttachmentID is tested, so any other narrowing has to come from Filter.
        Return New SearchCondition().Equal("TM1.[AttachmentID]", intAttachmentID)
    End Function
End Class
End Namespace
