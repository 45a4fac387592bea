' Exposes the xAddresses table of a vwAddressDataSet as an IList of vwAddress wrappers. It loads
' the table through an adapter from DataAdapterFactoryProxy, keyed by a company ID and narrowed by
' the Filter string held here. Each load or count gets a fresh adapter and copies Filter onto it
' first. Wrappers are rebuilt on each read and matched by their rows, and removals only mark or
' drop rows in memory, as no save method exists here.
Imports PhoneMonitoringBF
Namespace PhoneMonitoringBO
Public Class vwAddressCollection
    Implements IList, ICollection, IEnumerable
    ''' <summary>
    ''' Nothing until set, and passed to the adapter exactly as stored.
    ''' </summary>
    Private m_Filter As String
    Private m_DataTable As vwAddressDataSet.xAddressesDataTable
    Private m_DataSet As vwAddressDataSet
    Public Sub New(ByVal dataTable As vwAddressDataSet.xAddressesDataTable)
        m_DataTable = dataTable
        m_DataSet = dataTable.dataSet
    End Sub
    Public Sub New()
        m_DataSet = New vwAddressDataSet
        m_DataTable = m_DataSet.xAddresses
    End Sub
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property
    Public ReadOnly Property vwAddressDataSet() As vwAddressDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    Public ReadOnly Property xAddressesDataTable() As vwAddressDataSet.xAddressesDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    ''' <summary>
    ''' Filter is passed here as in Fill and FillPage, so this count matches the rows a filtered
    ''' Fill or FillPage returns.
    ''' </summary>
    Public Function GetRecordCount(ByVal intCompanyID As Integer) As Integer
        Dim dataAdapter As IvwAddressDataAdapter
        dataAdapter = DataAdapterFactoryProxy.Instance.GetvwAddressDataAdapter
        dataAdapter.Filter = Filter
        Return dataAdapter.GetRecordCount(intCompanyID)
    End Function
    ''' <summary>
    ''' startRow and maxRows go to the adapter unchanged; GetRecordCount with the same company ID
    ''' gives the matching total.
    ''' </summary>
    Public Function FillPage(ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dataAdapter As IvwAddressDataAdapter
        dataAdapter = DataAdapterFactoryProxy.Instance.GetvwAddressDataAdapter
        dataAdapter.Filter = Filter
        Return dataAdapter.FillPage(m_DataSet, intCompanyID, startRow, maxRows)
    End Function
    Public Function Fill(ByVal intCompanyID As Integer) As Integer
        Dim dataAdapter As IvwAddressDataAdapter
        dataAdapter = DataAdapterFactoryProxy.Instance.GetvwAddressDataAdapter
        dataAdapter.Filter = Filter
        ' Rows go into m_DataSet, the dataset behind xAddressesDataTable and the list members.
        Return dataAdapter.Fill(m_DataSet, intCompanyID)
    End Function
    Public Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwAddress)
        End Set
    End Property
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwAddress))
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwAddress))
    End Sub
    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwAddress))
    End Function
    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwAddress))
    End Function
    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        ' Add already returns the new index, so no adjustment is made: with 3 rows before, this
        ' returns 3.
        Return Add(CType(value, vwAddress))
    End Function
    Public ReadOnly Property IList_IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property
    Public Property Item(ByVal index As Integer) As vwAddress
        Get
            ' Each read builds a new wrapper over the same row.
            Return New vwAddress(m_DataTable(index))
        End Get
        Set(ByVal Value As vwAddress)
            ' Copies the values into the row already at index; the passed wrapper's row is not
            ' attached.
            m_DataTable(index).ItemArray = Value.xAddressesRow.ItemArray
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' A saved row is marked Deleted and kept until saved, while an unsaved one is removed at
        ' once.
        m_DataTable(index).Delete()
    End Sub
    ''' <summary>
    ''' The row is inserted into the table at the given index.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As vwAddress)
        ' The row must be detached and created by this table; a row created by another table
        ' throws.
        m_DataTable.Rows.InsertAt(value.xAddressesRow, index)
    End Sub
    Public Sub Remove(ByVal value As vwAddress)
        ' Acts on the wrapper's row directly, without checking which table holds it.
        value.xAddressesRow.Delete()
    End Sub
    Public Function Contains(ByVal value As vwAddress) As Boolean
        Return (IndexOf(value) <> -1)
    End Function
    Public Sub Clear() Implements IList.Clear
        For rowIndex As Integer = m_DataTable.Rows.Count - 1 To 0 Step -1
            ' Walks backwards because deleting an unsaved row removes it and shifts the rows after
            ' it; Rows.Count and Count give the same number here.
            m_DataTable.Rows(rowIndex).Delete()
        Next
    End Sub
    Public Function IndexOf(ByVal value As vwAddress) As Integer
        Dim rowIndex As Integer
        For rowIndex = 0 To m_DataTable.Count - 1
            ' Reference comparison on the row, so any wrapper of the same row matches.
            If m_DataTable(rowIndex).Equals(value.xAddressesRow) Then
                Return rowIndex
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Adding a row that belongs to another table throws, and the row from vwAddress's
    ''' parameterless constructor belongs to its own dataset. Returns the new item's index.
    ''' </summary>
    Public Function Add(ByVal value As vwAddress) As Integer
        m_DataTable.AddxAddressesRow(value.xAddressesRow)
        ' With 3 rows before the add, Count becomes 4 and the index returned is 3.
        Return Count - 1
    End Function
    Public ReadOnly Property IList_IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property ICollection_IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            ' Rows marked Deleted are still counted.
            Return m_DataTable.Count
        End Get
    End Property
    ''' <summary>
    ''' Copies vwAddress wrappers, so the target array must accept vwAddress elements.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        For i As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Item(i), index + i)
        Next
    End Sub
    Public ReadOnly Property ICollection_SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(m_DataTable)
    End Function
    Private Class CollectionEnumerator
        Implements IEnumerator
        ''' <summary>
        ''' Current is valid only after MoveNext has returned True.
        ''' </summary>
        Private position As Integer = -1
        Private t As vwAddressDataSet.xAddressesDataTable
        Public Sub New(ByVal t As vwAddressDataSet.xAddressesDataTable)
            Me.t = t
        End Sub
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' The count is reread on each step, so rows added or removed during a loop change its
            ' length.
            If (position < (t.Rows.Count - 1)) Then
                position = (position + 1)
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
                ' Rows marked Deleted are included, and reading their columns through the wrapper
                ' fails.
                Return New vwAddress(CType(t.Rows(position), vwAddressDataSet.xAddressesRow))
            End Get
        End Property
    End Class
End Class
End Namespace
