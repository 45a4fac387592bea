' Presents a typed suburbs table as a non-generic IList of vwSuburbs wrappers, built either over
' an existing table or over a fresh dataset of its own. Fill, FillPage and GetRecordCount each get
' a new adapter from DataAdapterFactoryProxy, copy the Filter value onto it, and let it either
' load rows into the shared dataset or count them. The list members then read and change the
' table's rows in place. Reads wrap each row in a new vwSuburbs, and removals only call Delete, so
' no member of this class writes changes back through an adapter. The private enumerator walks the
' same table by position.
Option Strict On

Imports System

Namespace PhoneMonitoringBO

Public Class vwSuburbsCollection
    Implements System.Collections.IList
    Implements System.Collections.ICollection
    Implements System.Collections.IEnumerable

#Region " Constructors "

    ''' <summary>
    ''' The dataset is taken from the table itself, so fills go into the dataset that holds this
    ''' very table. If the table belongs to no dataset, the cast yields Nothing and m_DataSet is
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsDataTable)
        m_DataTable = dataTable
        m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.vwSuburbsDataSet)
    End Sub

    ''' <summary>
    ''' Makes a private dataset and exposes its xSuburbs table, so rows loaded by Fill or FillPage
    ''' are the rows this list shows.
    ''' </summary>
    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.vwSuburbsDataSet()
        m_DataTable = m_DataSet.xSuburbs
    End Sub

#End Region

#Region " Filter Property "

    ''' <summary>
    ''' Starts as Nothing and is only handed to each adapter before a fill or count. This class
    ''' never applies it to the rows itself.
    ''' </summary>
    Private m_Filter As String
    Public Property Filter() As String
        Get
            Return Me.m_Filter
        End Get
        Set(ByVal Value As String)
            Me.m_Filter = Value
        End Set
    End Property

#End Region

#Region " DataSet Properties "

    Private m_DataSet As PhoneMonitoringBF.vwSuburbsDataSet

    Public ReadOnly Property vwSuburbsDataSet() As PhoneMonitoringBF.vwSuburbsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Private m_DataTable As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsDataTable
    Public ReadOnly Property xSuburbsDataTable() As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsDataTable
        Get
            Return m_DataTable
        End Get
    End Property

#End Region

#Region " GetRecordCount Method "

    ''' <summary>
    ''' Asks a newly obtained adapter for a count and returns it unchanged. Nothing is loaded into
    ''' m_DataSet.
    ''' </summary>
    Public Function GetRecordCount(ByVal strSuburb As String) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwSuburbsDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwSuburbsDataAdapter()
        ' The Filter property is copied onto the adapter, as for the fills.
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.GetRecordCount(strSuburb)
    End Function

#End Region

#Region " Fill Method "

    ''' <summary>
    ''' Loads into m_DataSet through a new adapter, passing startRow and maxRows for paging along
    ''' with the suburb, and returns whatever the adapter returns.
    ''' </summary>
    Public Function FillPage(ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwSuburbsDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwSuburbsDataAdapter()
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.FillPage(Me.m_DataSet, strSuburb, startRow, maxRows)
    End Function

    ''' <summary>
    ''' Like FillPage but with no paging bounds. It uses the same dataset, so the loaded rows show
    ''' up through Item, Count and the enumerator.
    ''' </summary>
    Public Function Fill(ByVal strSuburb As String) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwSuburbsDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwSuburbsDataAdapter()
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.Fill(m_DataSet, strSuburb)

    End Function

#End Region

#Region " IList interface "

    ''' <summary>
    ''' Each read builds a new wrapper around the same row, so two reads give different objects that
    ''' share one row. The setter copies the given wrapper's field values into the existing row
    ''' rather than swapping rows, so that row keeps its position and identity.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As vwSuburbs
        Get
            Return New vwSuburbs(Me.m_DataTable.Item(index))
        End Get

        Set(ByVal Value As vwSuburbs)
            m_DataTable.Item(index).ItemArray() = Value.xSuburbsRow.ItemArray
        End Set
    End Property

    ''' <summary>
    ''' Delete takes a row still in the Added state out of the table at once, but only marks a
    ''' loaded row as Deleted. In that case Count stays the same after this call.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        m_DataTable.Item(index).Delete()
    End Sub

    ''' <summary>
    ''' The row is inserted at the given index.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As vwSuburbs)
        m_DataTable.Rows.InsertAt(value.xSuburbsRow, index)
    End Sub

    Public Sub Remove(ByVal value As vwSuburbs)
        ' Acts on the wrapper's row directly, whichever table it belongs to; no index in this list
        ' is looked up.
        value.xSuburbsRow.Delete()
    End Sub

    Public Function Contains(ByVal value As vwSuburbs) As Boolean
        ' True only when IndexOf finds the very same row object in this table.
        Return (Me.IndexOf(value) <> -1)
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim currentRow As System.Data.DataRow
        Dim index As Integer
        ' Walks backwards because deleting a newly added row takes it out of Rows. Going from the
        ' end keeps the indexes still to be visited valid. Loaded rows stay where they are, marked
        ' Deleted.
        For index = m_DataTable.Rows.Count - 1 To 0 Step -1
            currentRow = m_DataTable.Rows(index)
            currentRow.Delete()
        Next
    End Sub

    Public Function IndexOf(ByVal value As vwSuburbs) As Integer
        Dim index As Integer
        For index = 0 To m_DataTable.Count - 1
            ' DataRow does not override Equals, so this matches the same row object, not a row
            ' with equal values. Rows marked Deleted are still scanned and can be matched.
            If Me.m_DataTable(index).Equals(value.xSuburbsRow) Then
                Return index
            End If
        Next index

        Return -1

    End Function

    ''' <summary>
    ''' Returns the index of the new row. Adding to an empty table returns 0.
    ''' </summary>
    Public Function Add(ByVal value As vwSuburbs) As Integer
        m_DataTable.AddxSuburbsRow(value.xSuburbsRow)
        ' The typed add appends at the end. With 4 rows before, Count becomes 5 and 4 is returned.
        Return Me.Count - 1

    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Private IList indexer that forwards to Item. The setter's CType throws InvalidCastException
    ''' for any value that is not a vwSuburbs.
    ''' </summary>
    Private Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwSuburbs)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' The Object-typed IList members cast and forward to the typed ones. A value of another
        ' type fails in CType before the table is touched.
        Insert(index, CType(value, vwSuburbs))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Remove(CType(value, vwSuburbs))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Contains(CType(value, vwSuburbs))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return IndexOf(CType(value, vwSuburbs))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Add(CType(value, vwSuburbs))
    End Function

#End Region

#Region " ICollection Interface "

    ''' <summary>
    ''' Counts every entry in Rows, including rows marked Deleted that have not yet been accepted.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    ''' <summary>
    ''' The array receives a wrapper for each row, not the typed DataRow objects.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Fills Count slots starting at index. With 3 rows and index 2, slots 2, 3 and 4 get new
        ' wrappers, so the array must be long enough and able to hold vwSuburbs.
        For i As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Me.Item(i), index + i)
        Next
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Returns the collection itself; no member of this class takes a lock on it.
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

#End Region

#Region " IEnumerable Interface "

    ''' <summary>
    ''' Reads the table live by position. MoveNext checks Rows.Count on every call, so rows added
    ''' during a loop are visited, and rows marked Deleted are returned too.
    ''' </summary>
    Private Class CollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' -1 means before the first row. Reading Current in this state indexes Rows(-1) and
        ''' throws.
        ''' </summary>
        Private position As Integer = -1

        Private t As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' With 2 rows, position goes from -1 to 0 to 1. After that MoveNext returns False and
            ' leaves position at 1.
            If position < t.Rows.Count - 1 Then
                position += 1
                Return True
            End If
            Return False
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            position = -1
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Builds a new wrapper on every read, as Item does.
                Return New vwSuburbs(CType(t.Rows(position), PhoneMonitoringBF.vwSuburbsDataSet.xSuburbsRow))
            End Get
        End Property

    End Class

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(Me.m_DataTable)
    End Function

#End Region

End Class

End Namespace
