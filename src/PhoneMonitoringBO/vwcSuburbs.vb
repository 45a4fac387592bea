' vwcSuburbs wraps one typed xSuburbs row and exposes its SuburbID. vwcSuburbsCollection presents
' the xSuburbs table as a list of such wrappers. Fill, FillPage and GetRecordCount each obtain a
' new adapter from DataAdapterFactoryProxy.Instance, copy the collection's Filter onto it and pass
' the suburb search string. Fills load into the dataset that owns the wrapped table. List members
' edit the table in place, create wrappers on each read and leave deleted rows to the table's
' change tracking. The nested enumerator reads rows by position.
Namespace PhoneMonitoringBO
Public Class vwcSuburbs

    Private m_DataRow As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsRow
    Private m_DataSet As PhoneMonitoringBF.vwcSuburbsDataSet

    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsRow)
        m_DataRow = dataRow
        ' DirectCast requires the row's dataset to be a vwcSuburbsDataSet.
        m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.vwcSuburbsDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwcSuburbsDataSet
        ' The new row has the table's columns but is in no table until Add or Insert places it
        ' there.
        m_DataRow = m_DataSet.xSuburbs.NewxSuburbsRow()
    End Sub
    
    Public ReadOnly Property vwcSuburbsDataSet() As PhoneMonitoringBF.vwcSuburbsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xSuburbsRow() As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Remove()
        ' Marks the row Deleted in whichever table holds it.
        m_DataRow.Delete()
    End Sub
    
    Public Property SuburbID() As Long
        Get
            Return m_DataRow.SuburbID
        End Get
        Set(ByVal Value As Long)
            m_DataRow.SuburbID = Value
        End Set
    End Property
    
End Class
Public Class vwcSuburbsCollection
    Implements IList, ICollection, IEnumerable
    
    ' Data Access members
    Private m_Filter As String  
    Private m_DataTable As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsDataTable
    Private m_DataSet As PhoneMonitoringBF.vwcSuburbsDataSet

    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsDataTable)

        m_DataTable = dataTable
        ' Wraps the caller's table, whose DataSet must be a vwcSuburbsDataSet or the cast throws.
        m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.vwcSuburbsDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwcSuburbsDataSet
        ' The new dataset owns this table, so Fill results appear in the collection.
        m_DataTable = m_DataSet.xSuburbs
    End Sub
    
    ''' <summary>
    ''' Copied onto the adapter before Fill, FillPage and GetRecordCount.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property  
    
    Public ReadOnly Property vwcSuburbsDataSet() As PhoneMonitoringBF.vwcSuburbsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xSuburbsDataTable() As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    Public Function GetRecordCount( _
        ByVal strSuburb As String _
    )  As Integer
        
        ' Adapters are not kept between calls, so Filter is copied onto each new one.
        Dim vwcSuburbsAdapter As PhoneMonitoringBF.IvwcSuburbsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwcSuburbsDataAdapter()
        vwcSuburbsAdapter.Filter = m_Filter
        Return vwcSuburbsAdapter.GetRecordCount( _
                strSuburb _
            )
    End Function

    Public Function FillPage( _
        ByVal strSuburb As String, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer _
    )  As Integer
        
        Dim vwcSuburbsAdapter As PhoneMonitoringBF.IvwcSuburbsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwcSuburbsDataAdapter()
        vwcSuburbsAdapter.Filter = m_Filter
        ' Paging values go through as given, and the return value comes from the adapter.
        Return vwcSuburbsAdapter.FillPage( _
                m_DataSet, _
                strSuburb, _
                startRow, _
                maxRows _
            )
    End Function

    Public Function Fill( _
        ByVal strSuburb As String _
    )  As Integer
        
        Dim vwcSuburbsAdapter As PhoneMonitoringBF.IvwcSuburbsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwcSuburbsDataAdapter()
        vwcSuburbsAdapter.Filter = m_Filter
        ' Loads into m_DataSet, which owns m_DataTable, so the rows become visible through Item
        ' and Count.
        Return vwcSuburbsAdapter.Fill( _
                m_DataSet, _
                strSuburb _
            )
    End Function

#Region "IList Implementation"

    Default Public Overloads Property Item(ByVal index As Integer) As vwcSuburbs
        Get
            ' Builds a new vwcSuburbs over the row each time. Use IndexOf rather than reference
            ' equality to compare wrappers.
            Return New vwcSuburbs(m_DataTable(index))
        End Get
        Set(ByVal Value As vwcSuburbs)
            ' Copies values into the existing row, so that row stays where it is and Value's row
            ' is not moved.
            m_DataTable(index).ItemArray = Value.xSuburbsRow.ItemArray
        End Set
    End Property
    
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwcSuburbs)
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Loaded rows stay in the table marked Deleted and still count, while newly added ones are
        ' removed at once.
        m_DataTable(index).Delete()
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As vwcSuburbs)
        ' Inserts the wrapper's row object itself at index.
        m_DataTable.Rows.InsertAt(value.xSuburbsRow, index)
    End Sub

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwcSuburbs))
    End Sub

    Public Overloads Sub Remove(ByVal value As vwcSuburbs)
        ' Deletes the row directly, without checking that it belongs to this table.
        value.xSuburbsRow.Delete()
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwcSuburbs))
    End Sub

    Public Overloads Function Contains(ByVal value As vwcSuburbs) As Boolean
        ' IndexOf gives -1 only when no row matches.
        Return Not (IndexOf(value) = -1)
    End Function

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwcSuburbs))
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim row As DataRow
        ' Loops over a Select() array snapshot rather than the live Rows, so removals during the
        ' loop do not skip rows.
        For Each row In m_DataTable.Select()
            row.Delete()
        Next row
    End Sub

    Public Overloads Function IndexOf(ByVal value As vwcSuburbs) As Integer
        Dim i As Integer
        For i = 0 To m_DataTable.Count - 1
            ' Compares rows, so any wrapper over the same row matches, and the first matching
            ' index is returned.
            If m_DataTable(i).Equals(value.xSuburbsRow) Then
                Return i
            End If
        Next i
        Return -1
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwcSuburbs))
    End Function

    Public Overloads Function Add(ByVal value As vwcSuburbs) As Integer
        m_DataTable.AddxSuburbsRow(value.xSuburbsRow)
        ' Appended rows come last, so Count - 1 is the new index. With two rows before the call, 2
        ' is returned.
        Return Count - 1
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwcSuburbs))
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
            ' The collection is its own lock object, and nothing here takes that lock.
            Return Me
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies vwcSuburbs wrappers, not DataRow objects.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        For i As Integer = 0 To m_DataTable.Count - 1
            ' Row i goes to slot index + i, so index 1 and two rows fill slots 1 and 2.
            array.SetValue(Me.Item(i), index + i)
        Next
    End Sub

#End Region

#Region "IEnumerable Implementation"
    
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' The enumerator keeps a reference to the live table, not a snapshot.
        Return New CollectionEnumerator(Me.m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' -1 means before the first row.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Moves on only while position is below the last index. An empty table returns False
            ' at once because 0 - 1 = -1.
            If position < t.Rows.Count - 1 Then
                position += 1
                Return True
            Else
                Return False
            End If
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            ' Returns to before the first row, so the next MoveNext starts again at 0.
            position = -1
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Wraps the row at position in a new object on every read.
                Return New vwcSuburbs(CType(t.Rows(position), PhoneMonitoringBF.vwcSuburbsDataSet.xSuburbsRow))
            End Get
        End Property

    End Class

#End Region

End Class
End Namespace
