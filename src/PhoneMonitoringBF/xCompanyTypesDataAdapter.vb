Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves the xCompanyTypes table through an xCompanyTypesDataSet. Companies refer to a
''' company type.
''' </summary>
Public Class xCompanyTypesDataAdapter
    Inherits TableDataAdapter
    Implements IxCompanyTypesDataAdapter

    Public Sub New()
        ' The column names and the DbType values are parallel arrays matched by position.
        ' CompanyTypeID is Int64, CompanyTypeName is AnsiString and CompanyTypeShow is Boolean, in
        ' the same order and with the same types as the columns xCompanyTypesDataSet builds. A new
        ' column must go into both arrays at the same position. True is passed here, as it is for
        ' the other adapters whose Int64 key the DataSet auto-increments. The last array names
        ' xCompanies and its CompanyTypeID column as the table that points at this one.
        MyBase.New("xCompanyTypes", True, New String() {"CompanyTypeID", "CompanyTypeName", "CompanyTypeShow"}, New DbType() {DbType.Int64, DbType.AnsiString, DbType.Boolean},
                   New String() {}, New String() {"xCompanies=CompanyTypeID"})
    End Sub

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer Implements IxCompanyTypesDataAdapter.Update
        ' The untyped DataSet from the base signature goes to UpdateRows as given; this method
        ' does not check that it holds an xCompanyTypes table.
        Return UpdateRows(dataSet)
    End Function

    Public Function GetRecordCount() As Integer Implements IxCompanyTypesDataAdapter.GetRecordCount
        Return CountRows(Nothing, Nothing)
    End Function

    Public Function FillPage(ByVal dataSet As xCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCompanyTypesDataAdapter.FillPage
        ' No filter column or value is passed, so the page is cut from the whole table.
        ' GetRecordCount makes the same unfiltered count, which lets a caller size its pages.
        Return FillRows(dataSet, Nothing, Nothing, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IxCompanyTypesDataAdapter.Fill
        ' This is the same call as FillPage except that the start row is 0 and the row limit is
        ' -1, the pair every unpaged fill in this class uses.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Function FillByCompanyTypeID(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Boolean Implements IxCompanyTypesDataAdapter.FillByCompanyTypeID
        ' The Boolean comes straight from FillByKey. The Fill overload that takes a key is the one
        ' documented to throw when nothing matches.
        Return FillByKey(dataSet, companyTypeID)
    End Function

    Public Overloads Function Fill(ByVal dataSet As xCompanyTypesDataSet) As Integer Implements IxCompanyTypesDataAdapter.Fill
        ' VB overload resolution picks this typed overload over Fill(DataSet) when the argument is
        ' declared as xCompanyTypesDataSet. Both make the identical FillRows call, so the result
        ' does not depend on which one is chosen.
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    ''' <summary>
    ''' Throws DataNotFoundException when no company type has this key.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Integer Implements IxCompanyTypesDataAdapter.Fill
        Return FillOrThrow(dataSet, companyTypeID)
    End Function
End Class
End Namespace
