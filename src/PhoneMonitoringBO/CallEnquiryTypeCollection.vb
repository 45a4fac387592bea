	' Exposes the rows of a CallEnquiryType data table as a non-generic IList of CallEnquiryType
	' wrappers, and loads, pages, counts and saves them through the adapter from
	' DataAdapterFactoryProxy. Each read, whether through the indexer, the enumerator or
	' FindByCallEnquiryTypeID, builds a new wrapper over the live row, so wrappers and the table
	' share rows rather than copies. Removals only mark rows deleted, and nothing reaches the
	' store until Update runs. The IList_ members cast object arguments to CallEnquiryType and
	' forward them to the typed members.
	Namespace PhoneMonitoringBO
		Public Class CallEnquiryTypeCollection
			Implements IList,ICollection,IEnumerable
			
			Private m_DataTable As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeDataTable
			Private m_DataSet As PhoneMonitoringBF.CallEnquiryTypeDataSet
			
			Sub New (ByVal dataTable As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeDataTable)
				m_DataTable = dataTable
				m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.CallEnquiryTypeDataSet)
			End Sub
			
			Sub New ()
				Me.m_DataSet = New PhoneMonitoringBF.CallEnquiryTypeDataSet()
				Me.m_DataTable = Me.m_DataSet.CallEnquiryType
			End Sub
			
			
			Public Function NewCallEnquiryType () As CallEnquiryType
				' The row has the table's columns but is not yet in the table. Add, Insert or the
				' wrapper's own Update attaches it.
				Return New CallEnquiryType(Me.m_DataTable.NewCallEnquiryTypeRow())
			End Function
			
			Public Function FindByCallEnquiryTypeID (ByVal _CallEnquiryTypeID As Long) As CallEnquiryType
				' Searches by primary key among the rows already loaded, not the store, and yields
				' Nothing when no row matches.
				Dim adapter As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeRow = Me.m_DataTable.FindByCallEnquiryTypeID(_CallEnquiryTypeID)
				If adapter Is Nothing Then
					Return Nothing
				End If
				Return New CallEnquiryType(adapter)
			End Function
			
			ReadOnly Property CallEnquiryTypeDataSet() As PhoneMonitoringBF.CallEnquiryTypeDataSet
				Get
					Return m_DataSet
				End Get
			End Property
			
			ReadOnly Property CallEnquiryTypeDataTable() As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeDataTable
				Get
					Return m_DataTable
				End Get
			End Property
			
			Public Function Update() As Integer
				Dim dataAdapter As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetCallEnquiryTypeDataAdapter()
				' Sends every pending insert, change and deletion in the data set, and returns the
				' adapter's result unchanged.
				Return dataAdapter.Update(Me.m_DataSet)
			End Function
			
			Public Function GetRecordCount() As Integer 
				Dim dataAdapter As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetCallEnquiryTypeDataAdapter()
				' Asks the adapter rather than the loaded table, so the result can differ from
				' Count.
				Return dataAdapter.GetRecordCount()
			End Function
			
			Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
				Dim dataAdapter As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetCallEnquiryTypeDataAdapter()
				' Loads into the same data set that the indexer and enumerator read. startRow and
				' maxRows pass to the adapter unchanged.
				Return dataAdapter.FillPage(m_DataSet, startRow, maxRows)
			End Function
			
			Public Function Fill() As Integer
				Dim dataAdapter As PhoneMonitoringBF.ICallEnquiryTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetCallEnquiryTypeDataAdapter()
				Return dataAdapter.Fill(m_DataSet)
			End Function
			
			Private Property IList_Item (ByVal index As Integer) As Object Implements System.Collections.IList.Item
				Get
					Return Me(index)
				End Get
				Set
					Me(index) = CType(value, CallEnquiryType)
				End Set
			End Property
			
			Sub IList_Insert (ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
				Me.Insert(index, CType(value, CallEnquiryType))
			End Sub
			
			Sub IList_Remove (ByVal value As Object) Implements System.Collections.IList.Remove
				Me.Remove(CType(value, CallEnquiryType))
			End Sub
			
			Function IList_Contains (ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
				Return Me.Contains(CType(value, CallEnquiryType))
			End Function
			
			Function IList_IndexOf (ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
				Return Me.IndexOf(CType(value, CallEnquiryType))
			End Function
			
			Function IList_Add (ByVal value As Object) As Integer Implements System.Collections.IList.Add
				Return Me.Add(CType(value, CallEnquiryType))
			End Function
			
			ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
				Get
					Return False
				End Get
			End Property
			
			Public Default Property Item (ByVal index As Integer) As CallEnquiryType
				Get
					' Index follows the table's row order and includes rows marked deleted. Each
					' get makes a new wrapper, so two reads of one index give different objects
					' over the same row.
					Return New CallEnquiryType(Me.m_DataTable(index))
				End Get
				Set
					' Copies the values into the existing row instead of replacing it, so the
					' source row stays where it was as a separate row.
					Me.m_DataTable(index).ItemArray = value.CallEnquiryTypeRow.ItemArray
				End Set
			End Property
			
			Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
				' Marks the row deleted instead of removing it, so it is still counted until
				' Update, unless it was only Added.
				Me.m_DataTable(index).Delete()
			End Sub
			
			Public Sub Insert (ByVal index As Integer, ByVal value As CallEnquiryType)
				' The row must be detached, as one from NewCallEnquiryType is. InsertAt throws if
				' the row already belongs to a table.
				Me.m_DataTable.Rows.InsertAt(value.CallEnquiryTypeRow, index)
			End Sub
			
			Public Sub Remove (ByVal value As CallEnquiryType)
				value.CallEnquiryTypeRow.Delete()
			End Sub
			
			Public Function Contains (ByVal value As CallEnquiryType) As Boolean
				Return (Me.IndexOf(value) <> -1)
			End Function
			
			Public Sub Clear() Implements System.Collections.IList.Clear
				Dim index As Integer
				' Runs backwards because deleting an Added row takes it out of Rows, which would
				' shift the indexes still ahead.
				For index = Me.m_DataTable.Rows.Count - 1 To 0 Step -1
					Me.m_DataTable.Rows(index).Delete()
				Next
			End Sub
			
			Public Function IndexOf (ByVal value As CallEnquiryType) As Integer
				Dim index As Integer
				For index = 0 To m_DataTable.Count - 1
					' Compares row references, so a wrapper over a different row holding equal
					' values is not found.
					If Me.m_DataTable(index).Equals(value.CallEnquiryTypeRow) Then
						Return index
					End If
				Next
				Return -1
			End Function

			Public Function Add (ByVal value As CallEnquiryType) As Integer
				Me.m_DataTable.AddCallEnquiryTypeRow(value.CallEnquiryTypeRow)
				' Assumes the added row lands last, so its index is Count - 1.
				Return Count - 1
			End Function
			
			ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
				Get
					Return False
				End Get
			End Property

			ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
				Get
					Return False
				End Get
			End Property

			ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
				Get
					' Counts rows marked deleted as well as live ones.
					Return m_DataTable.Count
				End Get
			End Property
			
			''' <summary>
			''' Copies wrappers, not the DataRow objects.
			''' </summary>
			Public Sub CopyTo (ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
				For i As Integer = 0 To m_DataTable.Count - 1
					array.SetValue(Me.Item(i), index + i)
				Next
			End Sub
			
			ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
				Get
					Return Me
				End Get
			End Property
			
			Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
				' The enumerator reads Rows.Count on each MoveNext, so rows added during
				' enumeration are visited too.
				Return New CollectionEnumerator(m_DataTable)
			End Function
			
			Private Class CollectionEnumerator
				Implements IEnumerator
				Private t As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeDataTable
				Dim position As Integer = -1
				
				Sub New (ByVal t As PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeDataTable)
					Me.t = t
				End Sub
				
				Function MoveNext() As Boolean Implements IEnumerator.MoveNext
					If Me.position < Me.t.Rows.Count - 1 Then
						Me.position += 1
						Return True
					End If
					Return False
				End Function
				
				Sub Reset() Implements IEnumerator.Reset
					Me.position = -1
				End Sub
				
				ReadOnly Property Current() As Object Implements IEnumerator.Current
					Get
						' Builds a new wrapper on each access. Reading before the first MoveNext
						' uses index -1 and throws.
						Return New CallEnquiryType(CType(Me.t.Rows(Me.position), PhoneMonitoringBF.CallEnquiryTypeDataSet.CallEnquiryTypeRow))
					End Get
				End Property
				
			End Class
		End Class
	End Namespace
