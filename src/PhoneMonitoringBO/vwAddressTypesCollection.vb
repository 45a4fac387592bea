' Presents the rows of a typed address-types data table as a non-generic list of vwAddressTypes
' wrappers, and loads that table through an adapter from DataAdapterFactoryProxy. Reads (the
' indexer, the enumerator, CopyTo) build a fresh wrapper around an existing row. Changes (Add,
' Insert, Remove, Clear, the indexer setter) act directly on the table. The table is therefore the
' only shared state, and anyone else holding it sees each change at once. The IList_ members cast
' their Object arguments to vwAddressTypes and forward to the typed overloads. Filter is read when
' each adapter call is made, so set it before calling GetRecordCount, FillPage or Fill.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections
Namespace PhoneMonitoringBO
    Public Class vwAddressTypesCollection
        Implements IList, ICollection, IEnumerable

#Region "Member Variables"
        ''' <summary>
        ''' Holds the optional filter that is copied onto each adapter before counting or filling.
        ''' It is Nothing until set, and a change affects only later calls.
        ''' </summary>
        Private m_Filter As String
        ''' <summary>
        ''' The table that every list operation reads and changes. It is owned by m_DataSet, and
        ''' m_DataSet is what the adapter fills.
        ''' </summary>
        Private m_DataTable As PhoneMonitoringBF.vwAddressTypesDataSet.xAddressTypesDataTable
        Private m_DataSet As PhoneMonitoringBF.vwAddressTypesDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Wraps an existing table without copying it. m_DataSet comes from the table's own
        ''' DataSet. A table outside any data set leaves m_DataSet as Nothing, and the Fill methods
        ''' then pass Nothing to the adapter.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwAddressTypesDataSet.xAddressTypesDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(dataTable.DataSet, PhoneMonitoringBF.vwAddressTypesDataSet)
        End Sub

        ''' <summary>
        ''' Creates a private data set and uses its address-types table, so the collection starts
        ''' with zero rows.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAddressTypesDataSet
            m_DataTable = m_DataSet.xAddressTypes
        End Sub
#End Region

#Region "Properties"
        Public Property Filter() As String
            Get
                Return m_Filter
            End Get
            Set(ByVal Value As String)
                m_Filter = Value
            End Set
        End Property
        Public ReadOnly Property vwAddressTypesDataSet() As PhoneMonitoringBF.vwAddressTypesDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xAddressTypesDataTable() As PhoneMonitoringBF.vwAddressTypesDataSet.xAddressTypesDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region "Fill Method"
        ''' <summary>
        ''' Like Fill and FillPage, this method assigns Filter to the adapter.
        ''' </summary>
        Public Function GetRecordCount(ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer
            ' A new adapter is fetched on each call, and the filter is set on it here because this
            ' class keeps no adapter between calls.
            Dim da As PhoneMonitoringBF.IvwAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAddressTypesDataAdapter
            da.Filter = m_Filter
            Return da.GetRecordCount(strAddressType, blnIsActive)
        End Function

        ''' <summary>
        ''' Loads one page into m_DataSet, the data set that owns m_DataTable, so the new rows
        ''' appear through Item, Count and the enumerator. startRow and maxRows pass through
        ''' unchanged, and the adapter's result is returned as is.
        ''' </summary>
        Public Function FillPage(ByVal strAddressType As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IvwAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAddressTypesDataAdapter
            da.Filter = m_Filter
            Return da.FillPage(m_DataSet, strAddressType, blnIsActive, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Works the same way as FillPage but passes no paging limits to the adapter.
        ''' </summary>
        Public Function Fill(ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer
            Dim da As PhoneMonitoringBF.IvwAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAddressTypesDataAdapter
            da.Filter = m_Filter
            Return da.Fill(m_DataSet, strAddressType, blnIsActive)
        End Function

#End Region

#Region "IList Implementation"
        ''' <summary>
        ''' Private, so callers see the typed default Item instead. Assigning an Object that is not
        ''' a vwAddressTypes makes the CType throw InvalidCastException.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal Value As Object)
                Item(index) = CType(Value, vwAddressTypes)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwAddressTypes))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwAddressTypes))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwAddressTypes))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwAddressTypes))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwAddressTypes))
        End Function

        ''' <summary>
        ''' The getter builds a new wrapper on each call, so two reads of one index give different
        ''' objects around the same row. The setter copies the value's column values into the
        ''' existing row rather than replacing the row. The value's own row stays separate, and the
        ''' table row becomes modified.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As vwAddressTypes
            Get
                Return New vwAddressTypes(m_DataTable(index))
            End Get
            Set(ByVal Value As vwAddressTypes)
                m_DataTable(index).ItemArray = Value.xAddressTypesRow.ItemArray
            End Set
        End Property

        ''' <summary>
        ''' DataRow.Delete removes a row that was added since the last accept. A loaded row is only
        ''' marked deleted, so Count does not drop for it.
        ''' </summary>
        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            m_DataTable(index).Delete()
        End Sub
        ''' <summary>
        ''' The value's row is inserted into the table at the given index.
        ''' </summary>
        Overloads Sub Insert(ByVal index As Integer, ByVal value As vwAddressTypes)
            m_DataTable.Rows.InsertAt(value.xAddressTypesRow, index)
        End Sub
        Overloads Sub Remove(ByVal value As vwAddressTypes)
            ' Deletes through the value's own row, whichever table that row belongs to, without
            ' checking that it is in this collection.
            value.xAddressTypesRow.Delete()
        End Sub
        Overloads Function Contains(ByVal value As vwAddressTypes) As Boolean
            Return (Not IndexOf(value) = -1)
        End Function
        ''' <summary>
        ''' Walks from the last index down to zero. Deleting an added row removes it and shifts the
        ''' rows after it, so walking upward would skip rows. Loaded rows stay in the table, marked
        ''' deleted.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            Dim o As DataRow
            For i As Integer = m_DataTable.Count - 1 To 0 Step -1
                o = m_DataTable(i)
                o.Delete()
            Next
        End Sub

        ''' <summary>
        ''' Matches by row identity through DataRow.Equals, not by column values, so a wrapper
        ''' around a different row with equal data gives -1. Example: with three rows and a value
        ''' wrapping the second row, the result is 1.
        ''' </summary>
        Overloads Function IndexOf(ByVal value As vwAddressTypes) As Integer
            Dim i As Integer = 0
            Dim c As Integer = m_DataTable.Count - 1
            For i = 0 To c
                If m_DataTable(i).Equals(value.xAddressTypesRow) Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' The row must not already belong to a table. Returns the index of the new row: with 3 rows
        ''' present, the new row sits at index 3 and 3 is returned.
        ''' </summary>
        Overloads Function Add(ByVal value As vwAddressTypes) As Integer
            ' AddxAddressTypesRow appends the row to this table, and the table rejects a row
            ' created by another table.
            m_DataTable.AddxAddressTypesRow(value.xAddressTypesRow)
            Return Me.Count - 1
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

#Region "ICollection Implementation"
        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Counts every row in the table, including rows that Delete has only marked deleted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies vwAddressTypes wrappers, not the DataRow objects, so the target array's element
        ''' type must accept those wrappers.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Writes element i to array position index + i. For example, index 2 with 3 rows fills
            ' positions 2 to 4, and an array shorter than that makes SetValue throw.
            For i As Integer = 0 To m_DataTable.Count - 1
                array.SetValue(Item(i), index + i)
            Next
        End Sub

        ''' <summary>
        ''' Returns the collection itself. IsSynchronized is False, so code sharing the collection
        ''' across threads has to lock on this object itself.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

#End Region

#Region "IEnumerable Implementation"
        ''' <summary>
        ''' Each call gets its own enumerator over the live table, not a snapshot of it.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            ''' <summary>
            ''' Starts before the first row, so Current is valid only after MoveNext has returned
            ''' True.
            ''' </summary>
            Private position As Integer = -1
            Private t As PhoneMonitoringBF.vwAddressTypesDataSet.xAddressTypesDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.vwAddressTypesDataSet.xAddressTypesDataTable)
                Me.t = t
            End Sub

            ''' <summary>
            ''' Rereads Rows.Count on every step, so rows added or removed during a loop move its
            ''' end, and no change check is made. Example: with 2 rows, position goes from -1 to 0
            ''' to 1, and the third call returns False.
            ''' </summary>
            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                If (position < t.Rows.Count - 1) Then
                    position += 1
                    Return True
                Else
                    Return False
                End If
            End Function

            Public ReadOnly Property Current() As Object Implements IEnumerator.Current
                Get
                    ' Builds a fresh wrapper on each read. Reading before the first MoveNext, or
                    ' after the last one, indexes outside Rows and throws.
                    Return New vwAddressTypes(CType(t.Rows(position), PhoneMonitoringBF.vwAddressTypesDataSet.xAddressTypesRow))
                End Get
            End Property

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

        End Class

#End Region

    End Class
End Namespace
