' Presents the rows of a typed configurations table as a list of vwConfigurations wrappers and
' fills that table through an adapter from DataAdapterFactoryProxy. GetRecordCount, Fill and
' FillPage each ask the factory for a new adapter, set its Filter from this collection, and pass
' the key, value and PC search arguments; Fill and FillPage load into the data set that owns the
' table. The list members turn indexes and wrappers into rows of that table: reading wraps a row
' in a new object, and writing copies values or adds, inserts or deletes the wrapped row. Both
' constructors set m_DataSet and m_DataTable to one set and its table, and all other members
' depend on that pairing.
Imports System
Imports System.Collections

Namespace PhoneMonitoringBO

Public Class vwConfigurationsCollection
    Implements IList, ICollection, IEnumerable

    ''' <summary>
    ''' Kept until a data call, which copies it into the adapter; setting it later leaves rows
    ''' already loaded untouched.
    ''' </summary>
    Private m_Filter As String

#Region "Constructors"

    ''' <summary>
    ''' Creates a new ConfigurationsCollection
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsDataTable)
        m_DataTable = dataTable
        ' Taking the set from the table lets Fill and FillPage load into the set that contains
        ' this table; the table should sit in a vwConfigurationsDataSet.
        m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.vwConfigurationsDataSet)
    End Sub
    ''' <summary>
    ''' Creates a new ConfigurationsCollection
    ''' </summary>
    Public Sub New()
        ' Without a table argument the collection creates and owns an empty set and uses its
        ' xConfigurations table.
        m_DataSet = New PhoneMonitoringBF.vwConfigurationsDataSet
        m_DataTable = m_DataSet.xConfigurations
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Set/get the filter
    ''' </summary>
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property
#End Region

#Region "Public Properties"
    Private m_DataSet As PhoneMonitoringBF.vwConfigurationsDataSet
    Private m_DataTable As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsDataTable

    Public ReadOnly Property vwConfigurationsDataSet() As PhoneMonitoringBF.vwConfigurationsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xConfigurationsDataTable() As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsDataTable
        Get
            Return m_DataTable
        End Get
    End Property

#End Region

#Region "Data access methods"
    Public Function GetRecordCount(ByVal strKey As String, _
                                        ByVal strValue As String, _
                                        ByVal strPC As String) As Integer

        ' The adapter comes from the factory on every call. m_Filter is assigned first, so the
        ' count is given the same filter that Fill and FillPage pass.
        Dim da As PhoneMonitoringBF.IvwConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwConfigurationsDataAdapter()
        da.Filter = m_Filter
        Return da.GetRecordCount(strKey, strValue, strPC)
    End Function

    ''' <summary>
    ''' The paging arguments are passed through to the adapter unchanged, and its FillPage result is
    ''' returned as is.
    ''' </summary>
    Public Function FillPage(ByVal strKey As String, _
                                 ByVal strValue As String, _
                                 ByVal strPC As String, _
                                 ByVal startRow As Integer, _
                                 ByVal maxRows As Integer) As Integer

        Dim da As PhoneMonitoringBF.IvwConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwConfigurationsDataAdapter()
        da.Filter = m_Filter
        Return da.FillPage(m_DataSet, strKey, strValue, strPC, startRow, maxRows)

    End Function

    ''' <summary>
    ''' The unpaged load; rows go into the set's table, which is the table this list reads.
    ''' </summary>
    Public Function Fill( _
                                 ByVal strKey As String, _
                                 ByVal strValue As String, _
                                 ByVal strPC As String) As Integer

        Dim da As PhoneMonitoringBF.IvwConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwConfigurationsDataAdapter()
        da.Filter = m_Filter
        Return da.Fill(m_DataSet, strKey, strValue, strPC)

    End Function

#End Region

#Region "Inherited from IList"
    ''' <summary>
    ''' Reached only through IList; the CType throws for a value that is not a vwConfigurations
    ''' before any row changes.
    ''' </summary>
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwConfigurations)
        End Set
    End Property
    Default Public Property Item(ByVal index As Integer) As vwConfigurations
        Get
            ' A new wrapper is made on every read, sharing the table's row, so identity checks
            ' between reads fail while IndexOf still matches.
            Return New vwConfigurations(m_DataTable(index))
        End Get
        Set(ByVal Value As vwConfigurations)
            ' Copies values only; the table keeps its own row, and the source row must have the
            ' same columns.
            m_DataTable(index).ItemArray = Value.xConfigurationsRow.ItemArray
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' An added, unaccepted row disappears at once; a loaded row remains at this index, marked
        ' Deleted, until changes are accepted.
        m_DataTable(index).Delete()
    End Sub
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwConfigurations))
    End Sub
    Public Sub Insert(ByVal index As Integer, ByVal value As vwConfigurations)
        ' The wrapper's row object goes into the table; an index beyond the row count places it
        ' last.
        m_DataTable.Rows.InsertAt(value.xConfigurationsRow, index)
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwConfigurations))
    End Sub
    Public Sub Remove(ByVal value As vwConfigurations)
        ' Deletes whatever row the wrapper holds, so it affects this list only if that row is one
        ' of this table's rows.
        value.xConfigurationsRow.Delete()
    End Sub
    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwConfigurations))
    End Function
    Public Function Contains(ByVal value As vwConfigurations) As Boolean
        ' A wrapper counts as contained when its row equals a row of the table, so a wrapper read
        ' from Item(0) is found.
        Return Not (IndexOf(value) = -1)
    End Function
    Public Sub Clear() Implements IList.Clear
        Dim o As DataRow
        Dim i As Integer
        ' Walks backwards because deleting an added row removes it and shifts the ones after it;
        ' from the end, the remaining indexes stay correct. With 2 rows it deletes 1 then 0.
        For i = m_DataTable.Rows.Count - 1 To 0 Step -1
            o = m_DataTable.Rows(i)
            o.Delete()
        Next
    End Sub
    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwConfigurations))
    End Function
    Public Function IndexOf(ByVal value As vwConfigurations) As Integer
        Dim index As Integer
        For index = 0 To m_DataTable.Count - 1
            ' Compares the held rows, not the wrappers, and stops at the first match.
            If m_DataTable(index).Equals(value.xConfigurationsRow) Then
                Return index
            End If
        Next
        Return -1
    End Function
    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwConfigurations))
    End Function
    Public Function Add(ByVal value As vwConfigurations) As Integer
        m_DataTable.AddxConfigurationsRow(value.xConfigurationsRow)
        ' With 5 rows before the call, Count becomes 6 and 5 is returned, the new row's index when
        ' the typed add appends.
        Return Count - 1
    End Function
    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Inherited from ICollection"
    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            ' Counts all rows in the table, including loaded rows marked Deleted but not yet
            ' accepted.
            Return m_DataTable.Count
        End Get
    End Property
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' The array receives vwConfigurations wrappers, not xConfigurationsRow objects.
        For i As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Item(i), index + i)
        Next
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' The collection itself is the lock object; nothing here locks, as IsSynchronized
            ' reports.
            Return Me
        End Get
    End Property
#End Region
    'Create an enumerator class for our collection
    Private Class CollectionEnumerator
        Implements IEnumerator
        ''' <summary>
        ''' Begins at -1 so the first MoveNext lands on row 0; Reset puts it back.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' The row count is read on each call, so with 3 rows the calls return True, True,
            ' True, then False once position is 2.
            If position < t.Rows.Count - 1 Then
                position += 1
                Return True
            Else
                Return False
            End If
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            position = -1
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Use only after MoveNext returns True; each read makes a new wrapper over the
                ' current row.
                Return New vwConfigurations(CType(t.Rows(position), PhoneMonitoringBF.vwConfigurationsDataSet.xConfigurationsRow))
            End Get
        End Property

    End Class

#Region "Inherited from IEnumerable"
    Public Function GetEnumerator() As IEnumerator Implements Collections.IEnumerable.GetEnumerator
        ' Walks m_DataTable itself, so the order matches the indexes used by Item.
        Return New CollectionEnumerator(m_DataTable)
    End Function
#End Region

End Class

End Namespace
