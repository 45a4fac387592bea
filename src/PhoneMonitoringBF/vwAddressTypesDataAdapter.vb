Namespace PhoneMonitoringBF

''' <summary>
''' Finds address types by name and shown flag, in name order.
''' </summary>
Public Class vwAddressTypesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwAddressTypesDataAdapter

    Public Sub New()
        ' The three names match the select list in order. Rows are ordered by name and then by ID,
        ' so types with the same name keep a fixed order between pages.
        MyBase.New("xAddressTypes", New String() {"AddressTypeID", "AddressTypeName", "AddressTypeShow"}, "TM1.[AddressTypeID], TM1.[AddressTypeName], TM1.[AddressTypeShow]", "[xAddressTypes] TM1 WITH (NOLOCK)", "TM1.[AddressTypeName], TM1.[AddressTypeID]")
    End Sub

    ''' <summary>
    ''' Passes straight through to the base so that the interface can expose Filter.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwAddressTypesDataAdapter.Filter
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
    Public Overloads Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer Implements IvwAddressTypesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwAddressTypesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strAddressType matches the start of the type's name (an empty one matches every name);
    ''' blnIsActive matches AddressTypeShow, the table's only flag.
    ''' </summary>
    Public Function GetRecordCount(ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer Implements IvwAddressTypesDataAdapter.GetRecordCount
        ' Search builds a new condition on each call, so the count agrees with the rows the fill
        ' overloads load for the same arguments.
        Return CountRows(Search(strAddressType, blnIsActive))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        ' startRow and maxRows pass to FillRows unchanged.
        Return FillRows(dataSet, Search(strAddressType, blnIsActive), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer Implements IvwAddressTypesDataAdapter.Fill
        ' Differs from the FillPage above only in passing 0 and -1 as startRow and maxRows.
        Return FillRows(dataSet, Search(strAddressType, blnIsActive), 0, -1)
    End Function

    Private Shared Function Search(ByVal strAddressType As String, ByVal blnIsActive As Boolean) As SearchCondition
        ' StartsWith tests only the start of the name. For example, "Post" matches "Postal" but
        ' not "Home Post". Equal on AddressTypeShow means that False finds only the types not
        ' shown; no argument leaves out the flag test.
        Return New SearchCondition().StartsWith("TM1.[AddressTypeName]", strAddressType).Equal("TM1.[AddressTypeShow]", blnIsActive)
    End Function
End Class
End Namespace
