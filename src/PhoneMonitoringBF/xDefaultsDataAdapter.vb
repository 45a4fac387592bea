Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xDefaults table through an xDefaultsDataSet.
''' </summary>
Public Class xDefaultsDataAdapter
    Inherits TableDataAdapter
    Implements IxDefaultsDataAdapter

    Public Sub New()
        ' DefaultID is Int64, and DefaultKey and DefaultValue are AnsiString, paired by position
        ' with the names. True matches the auto-incremented key. Both reference arrays are empty.
        MyBase.New("xDefaults", True, New String() {"DefaultID", "DefaultKey", "DefaultValue"}, New DbType() {DbType.Int64, DbType.AnsiString, DbType.AnsiString},
                   New String() {}, New String() {})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxDefaultsDataAdapter.Update
        ' The DataSet goes to UpdateRows with no check here of its tables.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxDefaultsDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxDefaultsDataAdapter.FillPage
        ' No filter column or value is passed, so this pages over every row. Pair it with
        ' GetRecordCount.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxDefaultsDataAdapter.Fill
        ' The start row is 0 and the row limit is -1, the same as the typed overload below.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByDefaultID(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Boolean Implements IxDefaultsDataAdapter.FillByDefaultID
        ' The lookup is by the numeric DefaultID, not by DefaultKey. The Boolean comes straight
        ' from FillByKey.
        Return FillByKey(dataSet, defaultID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xDefaultsDataSet) As Integer Implements IxDefaultsDataAdapter.Fill
        ' VB prefers this overload for an xDefaultsDataSet argument. The call is the same as
        ' Fill(DataSet).
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no default has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Integer Implements IxDefaultsDataAdapter.Fill
        ' The key is DefaultID; the documented exception applies when no row has it.
        Return FillOrThrow(dataSet, defaultID)
    End Function
End Class
End Namespace
