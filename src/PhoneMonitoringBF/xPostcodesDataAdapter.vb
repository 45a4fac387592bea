Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xPostcodes table through an xPostcodesDataSet. Addresses refer to a postcode.
''' </summary>
Public Class xPostcodesDataAdapter
    Inherits TableDataAdapter
    Implements IxPostcodesDataAdapter

    Public Sub New()
        ' The sixth argument lists xAddresses=PostcodeID, a table whose column refers to this one.
        ' The fifth is empty because xPostcodes points at no other table. PostcodeNumber is sent
        ' as AnsiString.
        MyBase.New("xPostcodes", True, New String() {"PostcodeID", "PostcodeNumber"}, New DbType() {DbType.Int64, DbType.AnsiString},
                   New String() {}, New String() {"xAddresses=PostcodeID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxPostcodesDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxPostcodesDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxPostcodesDataAdapter.FillPage
        ' Forwards the page window untouched, so a caller pairing it with GetRecordCount gets the
        ' same unfiltered scope.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxPostcodesDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByPostcodeID(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Boolean Implements IxPostcodesDataAdapter.FillByPostcodeID
        ' PostcodeID is a Long to match the Int64 key column. The Boolean reports the outcome
        ' where the keyed Fill overload would raise DataNotFoundException.
        Return FillByKey(dataSet, postcodeID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xPostcodesDataSet) As Integer Implements IxPostcodesDataAdapter.Fill
        ' Same arguments as the untyped Fill above; only the parameter type differs.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no postcode has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Integer Implements IxPostcodesDataAdapter.Fill
        Return FillOrThrow(dataSet, postcodeID)
    End Function
End Class
End Namespace
