' Exposes the rows of a typed salutation table as an IList of vwSalute wrappers, creating a new
' wrapper whenever an item is read. Fill, FillPage and GetRecordCount each obtain an adapter from
' DataAdapterFactoryProxy, copy the current Filter onto it and delegate the loading or counting.
' Filter has to be set before those calls to influence them. Removals call Delete on rows, and Add
' and Insert attach the wrapper's row, so the table is the only state and every index and count is
' read from it.
Namespace PhoneMonitoringBO
Public Class vwSaluteCollection
    Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

    ''' <summary>
    ''' Copied onto each adapter before a load or count. It stays Nothing until assigned.
    ''' </summary>
    Private m_Filter As String
    Private m_DataTable As PhoneMonitoringBF.vwSaluteDataSet.xSalutationDataTable
    Private m_DataSet As PhoneMonitoringBF.vwSaluteDataSet

	Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwSaluteDataSet.xSalutationDataTable)
        m_DataTable = dataTable
        ' m_DataSet comes from the supplied table. If that table has no DataSet, it is Nothing,
        ' and that Nothing is what Fill and FillPage give the adapter.
        m_DataSet = m_DataTable.DataSet
    End Sub

	Public Sub New()
        	m_DataSet = New PhoneMonitoringBF.vwSaluteDataSet
        	' m_DataTable is the xSalutation table inside m_DataSet, so the DataSet the adapters
        	' receive holds exactly the rows this list exposes.
        	m_DataTable = m_DataSet.xSalutation
    End Sub

    Public Property [Filter]() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property

    Public ReadOnly Property vwSaluteDataSet() As PhoneMonitoringBF.vwSaluteDataSet
        Get
            Return m_DataSet
        End Get
    End Property


    Public ReadOnly Property xSalutationDataTable() As PhoneMonitoringBF.vwSaluteDataSet.xSalutationDataTable
        Get
            Return m_DataTable
        End Get
    End Property

    ''' <summary>
    ''' Filter is passed here as in Fill, so the count matches what a filtered Fill loads.
    ''' </summary>
    Public Function GetRecordCount(ByVal strSalute As String) As Integer
    	 Dim da As PhoneMonitoringBF.IvwSaluteDataAdapter = DataAdapterFactoryProxy.Instance.GetvwSaluteDataAdapter()
        	da.Filter = m_Filter
        	Return da.GetRecordCount(strSalute)
    End Function

    Public Function FillPage(ByVal strSalute As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim da As PhoneMonitoringBF.IvwSaluteDataAdapter = DataAdapterFactoryProxy.Instance.GetvwSaluteDataAdapter()
        	da.Filter = m_Filter
        	' startRow and maxRows reach the adapter as given, and its result is returned
        	' unchanged.
        	Return da.FillPage(m_DataSet, strSalute, startRow, maxRows)
    End Function

    Public Function Fill(ByVal strSalute As String) As Integer
        Dim da As PhoneMonitoringBF.IvwSaluteDataAdapter = DataAdapterFactoryProxy.Instance.GetvwSaluteDataAdapter()
        da.Filter = m_Filter
        Return da.Fill(m_DataSet, strSalute)
    End Function

    Default Property Item(ByVal index As Integer) As vwSalute
        Get
            ' A fresh wrapper is made on every read. Two reads of the same index are different
            ' objects over one row, and IndexOf treats them as equal because it compares rows.
            Return New vwSalute(m_DataTable(index))
        End Get
        Set(ByVal Value As vwSalute)
            ' Overwrites the values of the row already at index rather than replacing the row, so
            ' that row's identity and position are kept.
            m_DataTable.Item(index).ItemArray = Value.xSalutationRow.ItemArray
        End Set
    End Property

    Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            ' The object is converted late-bound to vwSalute. Any other type raises
            ' InvalidCastException.
            Me.Item(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        ' For a row added since the last accept, Delete removes it from Rows and later indexes
        ' drop by one. A loaded row is only marked Deleted and stays counted. Example: with 4
        ' loaded rows, RemoveAt(0) leaves Count at 4.
        m_DataTable(index).Delete()
    End Sub

    ''' <summary>
    ''' The item is inserted at index.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As vwSalute)
        m_DataTable.Rows.InsertAt(value.xSalutationRow, index)
    End Sub
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As vwSalute)
        ' Acts on the wrapped row itself and does not check that the row is in this table.
        value.xSalutationRow.Delete()
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Remove(value)
    End Sub
    Public Function Contains(ByVal value As vwSalute) As Boolean
        ' Found by row reference through IndexOf's linear scan.
        Return Not (IndexOf(value) = -1)
    End Function

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        ' Select() with no arguments returns an array of the current rows, leaving out rows
        ' already marked Deleted. Looping over that array rather than Rows keeps the loop intact
        ' when Delete takes added rows out of Rows.
        Dim [Enum] As System.Collections.IEnumerator = m_DataTable.Select().GetEnumerator
        Dim dr As DataRow
        Do While [Enum].MoveNext
            dr = [Enum].Current
            dr.Delete()
        Loop
    End Sub
    Public Function IndexOf(ByVal value As vwSalute) As Integer
        Dim i As Integer
        For i = 0 To m_DataTable.Count - 1
            ' DataRow keeps reference Equals, so only a wrapper holding this very row matches. A
            ' row with identical values does not.
            If m_DataTable(i).Equals(value.xSalutationRow) Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return IndexOf(value)
    End Function

    ''' <summary>
    ''' Returns the index of the new item.
    ''' </summary>
    Public Function Add(ByVal value As vwSalute) As Integer
        m_DataTable.AddxSalutationRow(value.xSalutationRow)
        ' Example: after adding to a table of 2 rows, Count is 3 and 2 is returned.
        Return Count - 1
    End Function
    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Add(value)
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            ' SyncRoot returns the collection itself, and no member here locks anything.
            Return False
        End Get
    End Property


    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            ' This includes rows marked Deleted that have not yet been accepted.
            Return m_DataTable.Count
        End Get
    End Property
    ''' <summary>
    ''' Copies vwSalute wrappers, not the typed rows themselves.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        For i As Integer = 0 To m_DataTable.Count - 1
            ' Example: Count 2 and index 1 fill positions 1 and 2, so the array needs at least 3
            ' elements or SetValue throws.
            array.SetValue(Me.Item(i), index + i)
        Next
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The enumerator works over the live table, not a copy.
        Return New CollectionEnumerator(m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements System.Collections.IEnumerator
        ''' <summary>
        ''' Begins one step before row 0, so the first MoveNext moves to row 0.
        ''' </summary>
        Dim position As Integer = -1
		    Private t As PhoneMonitoringBF.vwSaluteDataSet.xSalutationDataTable

		    Public Sub New(ByVal t As PhoneMonitoringBF.vwSaluteDataSet.xSalutationDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' t.Rows.Count is read on each call, so rows appended during enumeration are visited
            ' and an empty table stops immediately.
            If position < t.Rows.Count - 1 Then
                position += 1
                Return True
            Else
                Return False
            End If
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            position = -1
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Each read creates a new wrapper. Current is meaningful only after MoveNext has
                ' returned True.
                Return New vwSalute(CType(t.Rows(position), PhoneMonitoringBF.vwSaluteDataSet.xSalutationRow))
            End Get
        End Property
    End Class
End Class
End Namespace
