Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xAddressTypes table through an xAddressTypesDataSet. Addresses refer to an
''' address type.
''' </summary>
Public Class xAddressTypesDataAdapter
    Inherits TableDataAdapter
    Implements IxAddressTypesDataAdapter

    Public Sub New()
        ' The DbType array runs parallel to the column names: Int64, AnsiString (a non-Unicode
        ' string) and Boolean, the same types xAddressTypesDataSet gives its columns. The last
        ' array pairs xAddresses with its AddressTypeID column.
        MyBase.New("xAddressTypes", True, New String() {"AddressTypeID", "AddressTypeName", "AddressTypeShow"}, New DbType() {DbType.Int64, DbType.AnsiString, DbType.Boolean},
                   New String() {}, New String() {"xAddresses=AddressTypeID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxAddressTypesDataAdapter.Update
        ' Sends the set's changes through UpdateRows.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxAddressTypesDataAdapter.GetRecordCount
        ' Passes Nothing for both arguments, so the count has no condition and covers the whole
        ' table.
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressTypesDataAdapter.FillPage
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxAddressTypesDataAdapter.Fill
        ' The same FillRows call as the typed Fill overload below, so a plain DataSet and an
        ' xAddressTypesDataSet get the same rows.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByAddressTypeID(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Boolean Implements IxAddressTypesDataAdapter.FillByAddressTypeID
        ' Where the Fill overload below goes through FillOrThrow, this one passes its key to
        ' FillByKey and returns that call's Boolean.
        Return FillByKey(dataSet, addressTypeID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xAddressTypesDataSet) As Integer Implements IxAddressTypesDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no address type has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Integer Implements IxAddressTypesDataAdapter.Fill
        Return FillOrThrow(dataSet, addressTypeID)
    End Function
End Class
End Namespace
