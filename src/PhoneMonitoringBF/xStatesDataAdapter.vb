Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xStates table through an xStatesDataSet. Addresses refer to a state.
''' </summary>
Public Class xStatesDataAdapter
    Inherits TableDataAdapter
    Implements IxStatesDataAdapter

    Public Sub New()
        ' The column names and the DbTypes pair up by position. The third list would name parent
        ' references as column=table. The fourth names child references as table=column, here the
        ' xAddresses rows that point at a state through StateID.
        MyBase.New("xStates", True, New String() {"StateID", "StateName"}, New DbType() {DbType.Int64, DbType.AnsiString},
                   New String() {}, New String() {"xAddresses=StateID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxStatesDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxStatesDataAdapter.GetRecordCount
        ' Passing Nothing for both the filter column and its value counts the same unfiltered rows
        ' that Fill and FillPage read.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxStatesDataAdapter.FillPage
        ' The caller's start and page size go straight through. Fill uses a start of 0 and a limit
        ' of -1 for the same unfiltered read.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxStatesDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByStateID(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Boolean Implements IxStatesDataAdapter.FillByStateID
        ' Returns FillByKey's Boolean, while the Fill overload that takes a key returns a count.
        Return FillByKey(dataSet, stateID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xStatesDataSet) As Integer Implements IxStatesDataAdapter.Fill
        ' Calls made with an xStatesDataSet bind to this overload at compile time, and it does the
        ' same read as the DataSet override above.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no state has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Integer Implements IxStatesDataAdapter.Fill
        Return FillOrThrow(dataSet, stateID)
    End Function
End Class
End Namespace
