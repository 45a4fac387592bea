' vwDefaults wraps one typed xDefaults row and exposes its ID, key and value. vwDefaultsCollection
' presents the xDefaults table as a list of such wrappers. For each Fill, FillPage or
' GetRecordCount, the collection gets a new adapter from DataAdapterFactoryProxy.Instance, copies
' its Filter onto it and passes the key argument through. Fills go into the dataset that owns the
' wrapped table. A vwDefaults made with no row starts outside any table and joins a collection's
' table through Add or Insert, which place that same row object. Reads and writes on either class
' go straight to the underlying rows.
Namespace PhoneMonitoringBO
Public Class vwDefaults

    ''' <summary>
    ''' Every property reads and writes this row directly, and the wrapper keeps no separate copy of
    ''' the values.
    ''' </summary>
    Private m_DataRow As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsRow
    Private m_DataSet As PhoneMonitoringBF.vwDefaultsDataSet

    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsRow)
        m_DataRow = dataRow
        ' The row's table must sit in a vwDefaultsDataSet, otherwise DirectCast throws.
        m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.vwDefaultsDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwDefaultsDataSet
        ' NewxDefaultsRow gives a row with the table's columns that is not yet in the table. A
        ' collection's Add or Insert is what puts it into one.
        m_DataRow = m_DataSet.xDefaults.NewxDefaultsRow()
    End Sub
    
    Public ReadOnly Property vwDefaultsDataSet() As PhoneMonitoringBF.vwDefaultsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xDefaultsRow() As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Remove()
        ' Marks the row Deleted in its table, and the wrapper keeps pointing at it.
        m_DataRow.Delete()
    End Sub
    
    Public Property DefaultID() As Long
        Get
            Return m_DataRow.DefaultID
        End Get
        Set(ByVal Value As Long)
            m_DataRow.DefaultID = Value
        End Set
    End Property
    
    Public Property DefaultKey() As String
        Get
            Return m_DataRow.DefaultKey
        End Get
        Set(ByVal Value As String)
            m_DataRow.DefaultKey = Value
        End Set
    End Property
    
    Public Property DefaultValue() As String
        Get
            Return m_DataRow.DefaultValue
        End Get
        Set(ByVal Value As String)
            m_DataRow.DefaultValue = Value
        End Set
    End Property
    
End Class
Public Class vwDefaultsCollection
    Implements IList, ICollection, IEnumerable
    
    ' Data Access members
    Private m_Filter As String  
    Private m_DataTable As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsDataTable
    Private m_DataSet As PhoneMonitoringBF.vwDefaultsDataSet

    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsDataTable)

        m_DataTable = dataTable
        ' Shares the caller's table. Its DataSet must be a vwDefaultsDataSet or the cast throws.
        m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.vwDefaultsDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwDefaultsDataSet
        ' The table belongs to the new dataset, so a Fill into m_DataSet shows up in this list.
        m_DataTable = m_DataSet.xDefaults
    End Sub
    
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property  
    
    Public ReadOnly Property vwDefaultsDataSet() As PhoneMonitoringBF.vwDefaultsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xDefaultsDataTable() As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    ''' <summary>
    ''' Counts through the adapter with Filter, so the total matches what a filtered FillPage
    ''' brings back.
    ''' </summary>
    Public Function GetRecordCount( _
        ByVal strKey As String _
    )  As Integer
        
        ' The adapter is fetched new for each call, so Filter has to be copied each time. Set
        ' Filter before calling.
        Dim vwDefaultsAdapter As PhoneMonitoringBF.IvwDefaultsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwDefaultsDataAdapter()
        vwDefaultsAdapter.Filter = m_Filter
        Return vwDefaultsAdapter.GetRecordCount( _
                strKey _
            )
    End Function

    Public Function FillPage( _
        ByVal strKey As String, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer _
    )  As Integer
        
        Dim vwDefaultsAdapter As PhoneMonitoringBF.IvwDefaultsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwDefaultsDataAdapter()
        vwDefaultsAdapter.Filter = m_Filter
        ' startRow and maxRows pass to the adapter as given, and the result is the adapter's.
        Return vwDefaultsAdapter.FillPage( _
                m_DataSet, _
                strKey, _
                startRow, _
                maxRows _
            )
    End Function

    Public Function Fill( _
        ByVal strKey As String _
    )  As Integer
        
        Dim vwDefaultsAdapter As PhoneMonitoringBF.IvwDefaultsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwDefaultsDataAdapter()
        vwDefaultsAdapter.Filter = m_Filter
        ' Fills m_DataSet, the owner of the wrapped table, with strKey and the copied Filter as
        ' its inputs.
        Return vwDefaultsAdapter.Fill( _
                m_DataSet, _
                strKey _
            )
    End Function

#Region "IList Implementation"

    Default Public Overloads Property Item(ByVal index As Integer) As vwDefaults
        Get
            ' Builds a new wrapper over the row at index on each read, and its dataset is taken
            ' from that row.
            Return New vwDefaults(m_DataTable(index))
        End Get
        Set(ByVal Value As vwDefaults)
            ' Copies Value's field values into the row at index. The row object, its place in the
            ' table and Value's row all stay as they were.
            m_DataTable(index).ItemArray = Value.xDefaultsRow.ItemArray
        End Set
    End Property
    
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwDefaults)
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Marks the row Deleted. A loaded row stays counted until changes are accepted, while a
        ' newly added one leaves at once.
        m_DataTable(index).Delete()
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As vwDefaults)
        ' Inserts the wrapper's row object itself at index, not a copy.
        m_DataTable.Rows.InsertAt(value.xDefaultsRow, index)
    End Sub

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwDefaults))
    End Sub

    Public Overloads Sub Remove(ByVal value As vwDefaults)
        ' Deletes the given row wherever it lives, without looking it up in this collection.
        value.xDefaultsRow.Delete()
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwDefaults))
    End Sub

    Public Overloads Function Contains(ByVal value As vwDefaults) As Boolean
        ' IndexOf returns -1 only when no row matches.
        Return Not (IndexOf(value) = -1)
    End Function

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwDefaults))
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim i As Integer
        ' Walks from the last row to the first because deleting an added row removes it and shifts
        ' later indices. Example: three added rows are deleted at 2, then 1, then 0, whereas a
        ' forward loop would skip one.
        For i = m_DataTable.Rows.Count - 1 To 0 Step -1
            m_DataTable.Rows(i).Delete()
        Next i
    End Sub

    Public Overloads Function IndexOf(ByVal value As vwDefaults) As Integer
        Dim i As Integer
        For i = 0 To m_DataTable.Count - 1
            ' Compares rows, so separate wrappers over one row match, and the first matching index
            ' is returned.
            If m_DataTable(i).Equals(value.xDefaultsRow) Then
                Return i
            End If
        Next i
        Return -1
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwDefaults))
    End Function

    Public Overloads Function Add(ByVal value As vwDefaults) As Integer
        m_DataTable.AddxDefaultsRow(value.xDefaultsRow)
        ' The new row is appended, so its index is Count - 1. From 5 rows, Count becomes 6 and 5
        ' is returned.
        Return Count - 1
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwDefaults))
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

#End Region

#Region "ICollection Implementation"

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' The collection itself is the lock object. IsSynchronized is False, so locking is
            ' left to callers.
            Return Me
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    ''' <summary>
    ''' The array receives vwDefaults wrappers, not xDefaultsRow objects.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        For i As Integer = 0 To m_DataTable.Count - 1
            ' Writes element i at index + i, so the array needs room for index + Count items.
            array.SetValue(Item(i), index + i)
        Next i
    End Sub

#End Region

#Region "IEnumerable Implementation"
    
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(Me.m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' -1 sits before the first row, so Current is valid only after MoveNext returns True.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Returns True while another row exists. With one row, position moves from -1 to 0 and
            ' returns True, then 0 < 0 fails. An empty table returns False at once.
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
                ' Reads the live table at position and wraps that row anew on each read.
                Return New vwDefaults(CType(t.Rows(position), PhoneMonitoringBF.vwDefaultsDataSet.xDefaultsRow))
            End Get
        End Property

    End Class

#End Region

End Class
End Namespace
