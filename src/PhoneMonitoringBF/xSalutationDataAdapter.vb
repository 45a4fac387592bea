Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xSalutation table through an xSalutationDataSet. Contacts refer to a
''' salutation.
''' </summary>
Public Class xSalutationDataAdapter
    Inherits TableDataAdapter
    Implements IxSalutationDataAdapter

    Public Sub New()
        ' xContacts=SalutationID names the table referring here, in the same table=column form as
        ' the other adapters' sixth argument. The flag is True like the other adapters with
        ' numeric keys, and the two columns pair with Int64 and AnsiString by position.
        MyBase.New("xSalutation", True, New String() {"SalutationID", "SalutationName"}, New DbType() {DbType.Int64, DbType.AnsiString},
                   New String() {}, New String() {"xContacts=SalutationID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxSalutationDataAdapter.Update
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxSalutationDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xSalutationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxSalutationDataAdapter.FillPage
        ' The page window goes to FillRows unchanged, with no filter column or value.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxSalutationDataAdapter.Fill
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillBySalutationID(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Boolean Implements IxSalutationDataAdapter.FillBySalutationID
        ' SalutationID is a Long to match the Int64 key. The Boolean reports the outcome, unlike
        ' the keyed Fill overload.
        Return FillByKey(dataSet, salutationID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xSalutationDataSet) As Integer Implements IxSalutationDataAdapter.Fill
        ' Same arguments as the untyped Fill; an xSalutationDataSet argument picks this overload.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no salutation has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Integer Implements IxSalutationDataAdapter.Fill
        Return FillOrThrow(dataSet, salutationID)
    End Function
End Class
End Namespace
