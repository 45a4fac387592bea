Namespace PhoneMonitoringBF

''' <summary>
''' Reads the rows of a reference (vw*/s*) search into one table of its typed DataSet, the way the
''' generated reference adapters do, for the adapters that name the select list, the tables and
''' the order. It never updates. The search values go in as parameters; Fill and FillPage without
''' them repeat the last search, or read every row when there was none.
''' </summary>
Public MustInherit Class SearchDataAdapter
    Inherits DataAdapterBase

    Private ReadOnly m_TableName As String
    Private ReadOnly m_Columns() As String
    Private ReadOnly m_SelectList As String
    Private ReadOnly m_FromString As String
    Private ReadOnly m_OrderString As String

    Private filterCondition As String
    Private lastSearch As New SearchCondition()

    ''' <summary>
    ''' columns are the table's column names in the order of the select list.
    ''' </summary>
    Protected Sub New(ByVal tableName As String, ByVal columns() As String, ByVal selectList As String, ByVal fromString As String, ByVal orderString As String)
        m_TableName = tableName
        m_Columns = columns
        m_SelectList = selectList
        m_FromString = fromString
        m_OrderString = orderString
    End Sub

    ''' <summary>
    ''' A condition in the store's SQL that Fill, FillPage and the count add to the search.
    ''' </summary>
    Public Overridable Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
        End Set
    End Property

    ''' <summary>
    ''' Always throws; this adapter only reads.
    ''' </summary>
    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer
        Throw New InvalidOperationException
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer
        Return FillRows(dataSet, lastSearch, 0, -1)
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Return FillRows(dataSet, lastSearch, startRow, maxRows)
    End Function

    ''' <summary>
    ''' Loads the rows that match, skipping startRow of them and loading at most maxRows (all when
    ''' maxRows is negative). Returns the number of rows loaded.
    ''' </summary>
    Protected Function FillRows(ByVal dataSet As DataSet, ByVal search As SearchCondition, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        lastSearch = search
        Dim scmdbuf As String = PagedSelect(m_SelectList, m_FromString, WhereClause(Deklarit.Data.QueryHelper.AddFilterString(filterCondition) & search.WhereString),
                                            m_OrderString, startRow, maxRows)
        Dim dsDefault As DataStore = NewDataStore()
        Try
            Dim cm As ReadWriteCommand = Command(dsDefault, scmdbuf, search)
            cm.ErrorMask = cm.ErrorMask Or ErrorMask.NoRecord
            Dim rowCount As Integer = LoadRows(cm, dataSet.Tables(m_TableName), m_Columns)
            dataSet.Tables(m_TableName).AcceptChanges()
            Return rowCount
        Finally
            dsDefault.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows that match.
    ''' </summary>
    Protected Function CountRows(ByVal search As SearchCondition) As Integer
        Dim dsDefault As DataStore = NewDataStore()
        Try
            Dim cm As ReadWriteCommand = Command(dsDefault, "SELECT COUNT(*) FROM " & m_FromString & WhereClause(Deklarit.Data.QueryHelper.AddFilterString(filterCondition) & search.WhereString), search)
            Dim reader As IDataReader = cm.FetchData()
            Dim recordCount As Integer = If(reader.IsDBNull(0), 0, reader.GetInt32(0))
            reader.Close()
            Return recordCount
        Finally
            dsDefault.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Each condition ends in " AND ", which the last one drops.
    ''' </summary>
    Private Shared Function WhereClause(ByVal conditions As String) As String
        Return If(conditions = "", "", " WHERE " & conditions.Substring(0, conditions.Length - 5))
    End Function

    Private Function Command(ByVal dsDefault As DataStore, ByVal scmdbuf As String, ByVal search As SearchCondition) As ReadWriteCommand
        Dim connDefault As ReadWriteConnection = GetConnection(dsDefault)
        Dim cm As ReadWriteCommand = connDefault.GetCommand(scmdbuf, False)
        For i As Integer = 0 To search.Values.Count - 1
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@p" & i.ToString(), search.Values(i)))
        Next
        Return cm
    End Function

    ''' <summary>
    ''' The conditions of one search, each with its value as a parameter.
    ''' </summary>
    Protected Class SearchCondition
        Friend WhereString As String = ""
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' The column holds the value.
        ''' </summary>
        Public Function Equal(ByVal column As String, ByVal value As Object) As SearchCondition
            WhereString &= column & " = @p" & Values.Count.ToString() & " AND "
            Values.Add(value)
            Return Me
        End Function

        ''' <summary>
        ''' The column starts with the text, in any case; an empty text leaves the column out.
        ''' </summary>
        Public Function StartsWith(ByVal column As String, ByVal text As String) As SearchCondition
            If String.IsNullOrEmpty(text) Then
                Return Me
            End If
            WhereString &= column & " LIKE @p" & Values.Count.ToString() & " AND "
            Values.Add(text & "%")
            Return Me
        End Function
    End Class
End Class
End Namespace
