Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xPrivileges table through an xPrivilegesDataSet. Users refer to a privilege.
''' </summary>
Public Class xPrivilegesDataAdapter
    Inherits TableDataAdapter
    Implements IxPrivilegesDataAdapter

    Public Sub New()
        ' xUsers=PrivilegeID names the table that refers to this one. Names and DbTypes pair by
        ' position, so PrivilegeLevel goes as Int32 and PrivilegeDescription as AnsiString. The
        ' True flag matches the other adapters with auto-numbered keys.
        MyBase.New("xPrivileges", True, New String() {"PrivilegeID", "PrivilegeLevel", "PrivilegeDescription"}, New DbType() {DbType.Int64, DbType.Int32, DbType.AnsiString},
                   New String() {}, New String() {"xUsers=PrivilegeID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxPrivilegesDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxPrivilegesDataAdapter.GetRecordCount
        ' Counts with no filter; unlike the xErrorLogging adapter, this one has no per-column
        ' count.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxPrivilegesDataAdapter.FillPage
        ' startRow and maxRows pass through unchecked.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxPrivilegesDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByPrivilegeID(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Boolean Implements IxPrivilegesDataAdapter.FillByPrivilegeID
        ' Boolean outcome for one key; the two-argument Fill with the same ID raises
        ' DataNotFoundException instead.
        Return FillByKey(dataSet, privilegeID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xPrivilegesDataSet) As Integer Implements IxPrivilegesDataAdapter.Fill
        ' Same arguments as the untyped Fill above, differing only in parameter type.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no privilege has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Integer Implements IxPrivilegesDataAdapter.Fill
        Return FillOrThrow(dataSet, privilegeID)
    End Function
End Class
End Namespace
