Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xSuburbs table through an xSuburbsDataSet. Addresses refer to a suburb.
''' </summary>
Public Class xSuburbsDataAdapter
    Inherits TableDataAdapter
    Implements IxSuburbsDataAdapter

    Public Sub New()
        ' The names and DbTypes correspond by position. The fourth list records that xAddresses
        ' refers to a suburb through its SuburbID column, written table=column.
        MyBase.New("xSuburbs", True, New String() {"SuburbID", "SuburbName"}, New DbType() {DbType.Int64, DbType.AnsiString},
                   New String() {}, New String() {"xAddresses=SuburbID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxSuburbsDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxSuburbsDataAdapter.GetRecordCount
        ' Nothing for both the filter column and its value makes this count the unfiltered rows
        ' that Fill and FillPage read.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxSuburbsDataAdapter.FillPage
        ' The start and page size pass through unchanged. Fill instead passes a start of 0 and a
        ' limit of -1.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxSuburbsDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillBySuburbID(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Boolean Implements IxSuburbsDataAdapter.FillBySuburbID
        ' Passes on FillByKey's Boolean, whereas the Fill overload taking a suburb key returns a
        ' count.
        Return FillByKey(dataSet, suburbID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xSuburbsDataSet) As Integer Implements IxSuburbsDataAdapter.Fill
        ' Callers with an xSuburbsDataSet reach this overload. It does the same read as the
        ' DataSet override.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no suburb has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Integer Implements IxSuburbsDataAdapter.Fill
        Return FillOrThrow(dataSet, suburbID)
    End Function
End Class
End Namespace
