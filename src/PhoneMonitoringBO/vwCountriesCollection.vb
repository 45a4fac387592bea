' Presents a typed xCountries table as a list of vwCountries objects, so callers can fill, page,
' count and edit country rows. Fill, FillPage and GetRecordCount each get a new adapter from
' DataAdapterFactoryProxy.Instance, copy the collection's Filter onto it and pass the code and
' name arguments through. The two fills load into the dataset that owns the wrapped table. The
' list members read and change that table in place, and Item builds a new vwCountries around a row
' on every read. Removals mark rows Deleted. The nested enumerator walks the same table by
' position.
Namespace PhoneMonitoringBO
Public Class vwCountriesCollection
    Implements IList, ICollection, IEnumerable
    
    ' Data Access members
    Private m_Filter As String  
    ''' <summary>
    ''' All list members read and write this table. It holds the caller's table reference, not a
    ''' copy.
    ''' </summary>
    Private m_DataTable As PhoneMonitoringBF.vwCountriesDataSet.xCountriesDataTable
    ''' <summary>
    ''' This dataset owns m_DataTable. Fill and FillPage load into it, which is how fetched rows
    ''' appear in this list.
    ''' </summary>
    Private m_DataSet As PhoneMonitoringBF.vwCountriesDataSet

    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwCountriesDataSet.xCountriesDataTable)

        m_DataTable = dataTable
        ' A DataSet of any type other than vwCountriesDataSet makes DirectCast throw
        ' InvalidCastException.
        m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.vwCountriesDataSet)
    End Sub
    
    Public Sub New()
        
        ' Starts empty with its own dataset. The table taken below belongs to that dataset, so
        ' Fill results land in this list.
        m_DataSet = New PhoneMonitoringBF.vwCountriesDataSet
        m_DataTable = m_DataSet.xCountries
    End Sub
    
    ''' <summary>
    ''' Fill, FillPage and GetRecordCount copy this onto the adapter, so the count matches the
    ''' rows a filtered fill loads.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property  
    
    Public ReadOnly Property vwCountriesDataSet() As PhoneMonitoringBF.vwCountriesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xCountriesDataTable() As PhoneMonitoringBF.vwCountriesDataSet.xCountriesDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    Public Function GetRecordCount( _
        ByVal strCode As String, _
        ByVal strName As String _
    )  As Integer
        
        ' A new adapter is fetched on each call and not kept, so Filter is copied onto it every
        ' time. Set Filter on the collection before calling.
        Dim vwCountriesAdapter As PhoneMonitoringBF.IvwCountriesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCountriesDataAdapter()
        vwCountriesAdapter.Filter = m_Filter
        Return vwCountriesAdapter.GetRecordCount( _
                strCode, _
                strName _
            )
    End Function

    Public Function FillPage( _
        ByVal strCode As String, _
        ByVal strName As String, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer _
    )  As Integer
        
        Dim vwCountriesAdapter As PhoneMonitoringBF.IvwCountriesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCountriesDataAdapter()
        vwCountriesAdapter.Filter = m_Filter
        ' startRow and maxRows go to the adapter unchanged, and the return value is whatever the
        ' adapter reports.
        Return vwCountriesAdapter.FillPage( _
                m_DataSet, _
                strCode, _
                strName, _
                startRow, _
                maxRows _
            )
    End Function

    Public Function Fill( _
        ByVal strCode As String, _
        ByVal strName As String _
    )  As Integer
        
        Dim vwCountriesAdapter As PhoneMonitoringBF.IvwCountriesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCountriesDataAdapter()
        vwCountriesAdapter.Filter = m_Filter
        ' Loads into m_DataSet rather than m_DataTable, which works because that dataset owns the
        ' wrapped table.
        Return vwCountriesAdapter.Fill( _
                m_DataSet, _
                strCode, _
                strName _
            )
    End Function

#Region "IList Implementation"

    Default Public Overloads Property Item(ByVal index As Integer) As vwCountries
        Get
            ' Each read gives a new wrapper, so two reads of one index are different objects over
            ' the same row. IndexOf still matches them because it compares rows.
            Return New vwCountries(m_DataTable(index))
        End Get
        Set(ByVal Value As vwCountries)
            ' Copies field values into the existing row instead of swapping rows. The row keeps
            ' its place and change tracking in this table, and Value's own row is left untouched.
            m_DataTable(index).ItemArray = Value.xCountriesRow.ItemArray
        End Set
    End Property
    
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwCountries)
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Delete marks a loaded row Deleted and leaves it in the table, so Count does not drop
        ' until changes are accepted. A row added since then is removed at once.
        m_DataTable(index).Delete()
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As vwCountries)
        ' Places the wrapper's own row object, not a copy, into the table at index.
        m_DataTable.Rows.InsertAt(value.xCountriesRow, index)
    End Sub

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwCountries))
    End Sub

    Public Overloads Sub Remove(ByVal value As vwCountries)
        ' Acts on the row itself rather than on this table, so the row is deleted in whichever
        ' table holds it.
        value.xCountriesRow.Delete()
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwCountries))
    End Sub

    Public Overloads Function Contains(ByVal value As vwCountries) As Boolean
        Return Not (IndexOf(value) = -1)
    End Function

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwCountries))
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim row As DataRow
        ' Select() returns an array snapshot, so rows that Delete removes outright do not shift
        ' the loop.
        For Each row In m_DataTable.Select()
            row.Delete()
        Next row
    End Sub

    Public Overloads Function IndexOf(ByVal value As vwCountries) As Integer
        Dim i As Integer
        For i = 0 To m_DataTable.Count - 1
            ' Compares the rows, not the wrappers, so a wrapper from any Item read over the same
            ' row is found. Example: with rows r0, r1 and r2, a wrapper over r1 returns 1.
            If m_DataTable(i).Equals(value.xCountriesRow) Then
                Return i
            End If
        Next i
        Return -1
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwCountries))
    End Function

    Public Overloads Function Add(ByVal value As vwCountries) As Integer
        m_DataTable.AddxCountriesRow(value.xCountriesRow)
        ' AddxCountriesRow appends, so the new row's index is Count - 1. Three rows before the
        ' call give Count 4 and a return of 3.
        Return Count - 1
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwCountries))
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
            ' The collection itself is the lock object. IsSynchronized is False, so callers lock
            ' it themselves.
            Return Me
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies vwCountries wrappers, not DataRow objects, so the target array must accept
    ''' vwCountries items.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        For i As Integer = 0 To m_DataTable.Count - 1
            ' Element i lands at index + i. With index 2 and three rows, slots 2, 3 and 4 are
            ' written, so the array needs at least index + Count slots.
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

        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwCountriesDataSet.xCountriesDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwCountriesDataSet.xCountriesDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Advances only while a next row exists. With two rows, position goes from -1 to 0
            ' (True), then to 1 (True), then 1 < 1 fails and False is returned. With no rows, 0 -
            ' 1 = -1 and the first call returns False.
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
                ' Reads the live table at position and wraps that row in a new object on every
                ' read.
                Return New vwCountries(CType(t.Rows(position), PhoneMonitoringBF.vwCountriesDataSet.xCountriesRow))
            End Get
        End Property

    End Class

#End Region

End Class
End Namespace
