' Presents the suburb rows of one typed dataset table as a non-generic IList of xSuburbs wrappers,
' so callers can index, add, remove and enumerate suburbs while the edits stay in the DataTable.
' Reads wrap the stored row in a new xSuburbs each time, and writes act on the rows themselves.
' Nothing reaches the store until Update passes the whole dataset to the adapter from
' DataAdapterFactoryProxy. The Fill methods load rows into that same dataset, so a typical order
' is fill, edit through the list, then Update.
Namespace PhoneMonitoringBO
Public Class xSuburbsCollection
	Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

	''' <summary>
	''' Every list operation reads and writes this table, while the adapter fills and saves
	''' m_DataSet, its owning dataset; the two must stay paired.
	''' </summary>
	Private m_DataTable As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsDataTable
	Private m_DataSet As PhoneMonitoringBF.xSuburbsDataSet


	''' <summary>
	''' Wraps an existing table without copying it, so edits made here show in that table and in
	''' every other wrapper over its rows.
	''' </summary>
	Public Sub New(ByVal dataTable As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsDataTable)
		m_DataTable = dataTable
		m_DataSet = m_DataTable.DataSet
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xSuburbsDataSet
		m_DataTable = m_DataSet.xSuburbs
	End Sub

	''' <summary>
	''' The new row has this table's schema but stays detached until Add or Insert attaches it;
	''' xSuburbs.Update also adds it to this same table.
	''' </summary>
	Public Function NewxSuburbs() As xSuburbs
		Return New xSuburbs(m_DataTable.NewxSuburbsRow)
	End Function


	''' <summary>
	''' Looks up only rows already loaded, by primary key, and does not query the store, so an ID
	''' that was never filled gives Nothing.
	''' </summary>
	Public Function FindBySuburbID(ByVal _SuburbID As Long) As xSuburbs
		Dim row As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsRow
		row = m_DataTable.FindBySuburbID(_SuburbID)
		If row Is Nothing Then
			Return Nothing
		Else
			Return New xSuburbs(row)
		End If
	End Function
	Public ReadOnly Property xSuburbsDataSet() As PhoneMonitoringBF.xSuburbsDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xSuburbsDataTable() As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsDataTable
		Get
			Return m_DataTable
		End Get
	End Property


	''' <summary>
	''' Saves every pending insert, change and delete in the dataset in one call; the returned
	''' number comes from the adapter.
	''' </summary>
	Public Function Update() As Integer
		Dim adp As PhoneMonitoringBF.IxSuburbsDataAdapter
		adp = DataAdapterFactoryProxy.Instance.GetxSuburbsDataAdapter
		Return adp.Update(m_DataSet)
	End Function

	Public Function GetRecordCount() As Integer
		Dim adp As PhoneMonitoringBF.IxSuburbsDataAdapter
		adp = DataAdapterFactoryProxy.Instance.GetxSuburbsDataAdapter

		Return adp.GetRecordCount()

	End Function

	''' <summary>
	''' Hands startRow and maxRows straight to the adapter, which loads into the same dataset that
	''' Fill and Update use.
	''' </summary>
	Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
		Dim adp As PhoneMonitoringBF.IxSuburbsDataAdapter
		adp = DataAdapterFactoryProxy.Instance.GetxSuburbsDataAdapter

		Return adp.FillPage(m_DataSet, startRow, maxRows)

	End Function

	Public Function Fill() As Integer
		Dim adp As PhoneMonitoringBF.IxSuburbsDataAdapter
		adp = DataAdapterFactoryProxy.Instance.GetxSuburbsDataAdapter

		Return adp.Fill(m_DataSet)

	End Function

	Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
		Get
			Return Me.Item(index)
		End Get
		Set(ByVal Value As Object)
			Me.Item(index) = CType(Value, xSuburbs)
		End Set
	End Property

	''' <summary>
	''' Each get builds a fresh wrapper, so two reads of one index give different objects; IndexOf
	''' and Contains match them by their underlying row instead.
	''' </summary>
	Default Public Overloads Property Item(ByVal index As Integer) As xSuburbs
		Get
			Return New xSuburbs(m_DataTable.Item(index))
		End Get
		Set(ByVal Value As xSuburbs)
			' Copies every column value, key included, into the existing row instead of swapping
			' rows, so the row keeps its place and an Unchanged row becomes Modified.
			m_DataTable.Item(index).ItemArray = Value.xSuburbsRow.ItemArray
		End Set
	End Property

	''' <summary>
	''' Delete drops an Added row at once but only marks a loaded row Deleted; that row still counts
	''' in Count until Update removes it from the store.
	''' </summary>
	Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
		m_DataTable.Item(index).Delete()
	End Sub

	Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
		Me.Insert(index, CType(value, xSuburbs))
	End Sub

	Public Sub Insert(ByVal index As Integer, ByVal value As xSuburbs) 
		' The row must not already belong to a table; an index past the end appends it.
		m_DataTable.Rows.InsertAt(value.xSuburbsRow, index)
	End Sub

	Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
		Me.Remove(CType(value, xSuburbs))
	End Sub

	Public Sub Remove(ByVal value As xSuburbs) 
		value.xSuburbsRow.Delete()
	End Sub

	Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
		Return Me.Contains(CType(value, xSuburbs))
	End Function

	Public Function Contains(ByVal value As xSuburbs) As Boolean
		Return Me.IndexOf(value) <> -1
	End Function


	Public Sub Clear() Implements System.Collections.IList.Clear
		' Select() returns a snapshot array without rows already deleted, so Added rows vanishing
		' from the table during the loop do not disturb it.
		Dim myItemEnumerator As System.Collections.IEnumerator = m_DataTable.Select().GetEnumerator
		Dim row As System.Data.DataRow
		While myItemEnumerator.MoveNext
			row = myItemEnumerator.Current
			row.Delete()
		End While
	End Sub
	Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
		Return Me.IndexOf(CType(value, xSuburbs))
	End Function

	Public Function IndexOf(ByVal value As xSuburbs) As Integer
		For idx As Integer = 0 To m_DataTable.Count - 1
			' DataRow uses reference equality here, so only a wrapper over this very row matches,
			' not one holding equal values.
			If m_DataTable.Item(idx).Equals(value.xSuburbsRow) Then
				Return idx
			End If
		Next
		Return -1
	End Function
	Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
		Return Me.Add(CType(value, xSuburbs))
	End Function

	Public Function Add(ByVal value As xSuburbs) As Integer
		m_DataTable.AddxSuburbsRow(value.xSuburbsRow)
		' The row is appended last, so Count - 1 is its index: with three rows already present,
		' the new one is at index 3.
		Return Me.Count - 1
	End Function

	Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
		Get
			Return False
		End Get
	End Property
	Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
		Get
			Return False
		End Get
	End Property
	Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
		Get
			' Includes rows marked Deleted until Update removes them, so this can exceed the
			' number of live suburbs.
			Return m_DataTable.Count
		End Get
	End Property

	Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
		' Copies xSuburbs wrappers, not the DataRow objects.
		For idx As Integer = 0 To m_DataTable.Count - 1
			' The array needs room for Count items starting at index.
			array.SetValue(Me.Item(idx), index + idx)
		Next
	End Sub

	Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
		Get
			Return Me
		End Get
	End Property

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return New CollectionEnumerator(m_DataTable)
	End Function

	Private Class CollectionEnumerator
		Implements System.Collections.IEnumerator
		''' <summary>
		''' Starts before the first row, so Current is valid only after MoveNext has returned True.
		''' </summary>
		Private position As Integer = -1
		Private t As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsDataTable


		Public Sub New(ByVal t As PhoneMonitoringBF.xSuburbsDataSet.xSuburbsDataTable)
			Me.t = t
		End Sub


		Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
			' Rows.Count is read on every call, so rows appended during enumeration are visited;
			' with three rows, positions 0 to 2 succeed and the fourth call returns False.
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
				Return New xSuburbs(CType(t.Rows(position), PhoneMonitoringBF.xSuburbsDataSet.xSuburbsRow))
			End Get
		End Property

	End Class
End Class
End Namespace
