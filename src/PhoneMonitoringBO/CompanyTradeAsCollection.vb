' Wraps a typed CompanyTradeAs table and its DataSet as a non-generic IList of CompanyTradeAs
' objects, and routes loading, counting and saving through the adapter returned by
' DataAdapterFactoryProxy.Instance. The Fill and FillPage methods pass the shared DataSet to the
' adapter, so loaded rows appear in the same table that the list members read and change. Items
' are wrapped on demand: each index access or enumeration step builds a fresh CompanyTradeAs
' around the underlying row, so two wrappers of one row are different objects. List edits change
' rows in memory only, and Update sends the DataSet's pending changes to the adapter.
Imports System.Collections
Imports System.Data
Imports Microsoft.VisualBasic
Imports PhoneMonitoringBF


Namespace PhoneMonitoringBO

	Public Class CompanyTradeAsCollection
		Implements IList, ICollection, IEnumerable

		Private m_DataTable As CompanyTradeAsDataSet.CompanyTradeAsDataTable
		Private m_DataSet As CompanyTradeAsDataSet

		''' <summary>
		''' Wraps an existing table; its DataSet must be a CompanyTradeAsDataSet, since Update and
		''' the Fill methods work on that DataSet through the cast result.
		''' </summary>
		Public Sub New( _
		 ByVal dataTable As CompanyTradeAsDataSet.CompanyTradeAsDataTable)
			m_DataTable = dataTable
			m_DataSet = CType(m_DataTable.DataSet, CompanyTradeAsDataSet)
		End Sub


		''' <summary>
		''' Creates an empty DataSet of its own, so the collection holds no rows until a Fill method
		''' or Add puts some in.
		''' </summary>
		Public Sub New()
			m_DataSet = New CompanyTradeAsDataSet()
			m_DataTable = m_DataSet.CompanyTradeAs
		End Sub

		''' <summary>
		''' The row is created by this table but not yet added to it; set its fields and pass it to
		''' Add or Insert before Update, or it is not part of the DataSet the adapter saves.
		''' </summary>
		Public Function NewCompanyTradeAs() As CompanyTradeAs
			Return New CompanyTradeAs(m_DataTable.NewCompanyTradeAsRow())
		End Function

		''' <summary>
		''' Looks only among rows already loaded into the table, not the database, and returns
		''' Nothing rather than an empty wrapper when the key is absent.
		''' </summary>
		Public Function FindByCompanyTradeAsID(ByVal _CompanyTradeAsID As Int64) As CompanyTradeAs
			Dim row As CompanyTradeAsDataSet.CompanyTradeAsRow = m_DataTable.FindByCompanyTradeAsID(_CompanyTradeAsID)
			If row Is Nothing Then
				Return Nothing
			Else
				Return New CompanyTradeAs(row)
			End If
		End Function

		Public ReadOnly Property CompanyTradeAsDataSet() As CompanyTradeAsDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

		Public ReadOnly Property CompanyTradeAsDataTable() As CompanyTradeAsDataSet.CompanyTradeAsDataTable
			Get
				Return Me.m_DataTable
			End Get
		End Property

		''' <summary>
		''' Gets a fresh adapter on each call and hands it the whole DataSet, so every pending
		''' insert, edit and delete in it goes together; the return value is whatever count the
		''' adapter reports.
		''' </summary>
		Public Function Update() As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.Update(m_DataSet)
		End Function

		''' <summary>
		''' Counts through the adapter, not in the loaded table, so the result can differ from
		''' Count.
		''' </summary>
		Public Function GetRecordCount() As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.GetRecordCount()
		End Function

		''' <summary>
		''' startRow and maxRows reach the adapter unchanged; with GetRecordCount returning 45 and
		''' maxRows 20, three pages cover every record.
		''' </summary>
		Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.FillPage(m_DataSet, startRow, maxRows)
		End Function

		Public Function GetRecordCountByCompanyID(ByVal companyID As Int64) As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.GetRecordCountByCompanyID(companyID)
		End Function

		''' <summary>
		''' Same paging as FillPage narrowed to one company; GetRecordCountByCompanyID gives the
		''' matching total for sizing the pages.
		''' </summary>
		Public Function FillPageByCompanyID(ByVal companyID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.FillPageByCompanyID(m_DataSet, companyID, startRow, maxRows)
		End Function

		Public Function FillByCompanyID(ByVal companyID As Int64) As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.FillByCompanyID(m_DataSet, companyID)
		End Function

		Public Function Fill() As Int32
			Dim adapter As ICompanyTradeAsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter()
			Return adapter.Fill(m_DataSet)
		End Function


		''' <summary>
		''' The Object-typed IList members only cast and forward to the typed members; a value of
		''' another type fails the CType with InvalidCastException.
		''' </summary>
		Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
			Get
				Return Me.Item(index)
			End Get
			Set(ByVal Value As Object)
				Me.Item(index) = CType(Value, CompanyTradeAs)
			End Set
		End Property

		Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
			Me.Insert(index, CType(value, CompanyTradeAs))
		End Sub

		Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
			Me.Remove(CType(value, CompanyTradeAs))
		End Sub

		Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
			Return Me.Contains(CType(value, CompanyTradeAs))
		End Function

		Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
			Return Me.IndexOf(CType(value, CompanyTradeAs))
		End Function

		Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
			Return Me.Add(CType(value, CompanyTradeAs))
		End Function

		Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' Get builds a new wrapper on every call. Set copies the value's column values into the
		''' row already at index instead of replacing it, so the passed object keeps its own
		''' separate row.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As CompanyTradeAs
			Get
				Return New CompanyTradeAs(Me.m_DataTable.Item(index))
			End Get
			Set(ByVal Value As CompanyTradeAs)
				Me.m_DataTable.Item(index).ItemArray = Value.CompanyTradeAsRow.ItemArray
			End Set
		End Property

		''' <summary>
		''' Delete removes a row added since the last accept at once, but only marks a loaded row
		''' deleted, and that row stays in Rows.
		''' </summary>
		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
			Me.m_DataTable.Item(index).Delete()
		End Sub


		Public Sub Insert(ByVal index As Integer, ByVal value As CompanyTradeAs)
			' Rows.InsertAt accepts only a row created by this table and not yet added to one,
			' such as a row from NewCompanyTradeAs.
			Me.m_DataTable.Rows.InsertAt(value.CompanyTradeAsRow, index)
		End Sub

		Public Sub Remove(ByVal value As CompanyTradeAs)
			' Acts on the wrapper's row directly; Delete treats new and loaded rows as described
			' for RemoveAt.
			value.CompanyTradeAsRow.Delete()
		End Sub

		Public Function Contains(ByVal value As CompanyTradeAs) As Boolean
			' IndexOf compares rows rather than wrappers, so a fresh wrapper of a row in this
			' table is still found.
			Return Me.IndexOf(value) <> -1
		End Function

		Public Sub Clear() Implements IList.Clear
			Dim curr As DataRow
			' Select() returns a separate array of current rows, so rows that Delete removes
			' outright cannot disturb the loop, and rows already marked deleted are not deleted
			' again.
			For Each curr In Me.m_DataTable.Select()
				curr.Delete()
			Next
		End Sub

		''' <summary>
		''' Linear scan using DataRow.Equals, which DataRow does not override, so a match means the
		''' very same row object; with rows A, B, C, a wrapper of B gives 1, and an absent row gives
		''' -1.
		''' </summary>
		Public Function IndexOf(ByVal value As CompanyTradeAs) As Integer
			Dim i As Integer
			For i = 0 To Me.m_DataTable.Count - 1
				If Me.m_DataTable.Item(i).Equals(value.CompanyTradeAsRow) Then
					Return i
				End If
			Next
			Return -1
		End Function


		''' <summary>
		''' The row is appended to the end, so its index is Count - 1: adding to a table of 3 rows
		''' returns 3.
		''' </summary>
		Public Function Add(ByVal value As CompanyTradeAs) As Integer
			Me.m_DataTable.AddCompanyTradeAsRow(value.CompanyTradeAsRow)
			Return Me.Count - 1
		End Function


		Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property Count() As Integer Implements ICollection.Count
			Get
				Return Me.m_DataTable.Count
			End Get
		End Property

		''' <summary>
		''' Writes Count wrappers starting at index: with 3 rows and index 2, slots 2, 3 and 4 are
		''' filled; a too-short array makes SetValue throw.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
			For i As Integer = 0 To Me.m_DataTable.Count - 1
				array.SetValue(Me.Item(i), index + i)
			Next
		End Sub

		''' <summary>
		''' Returns the collection itself; IsSynchronized is False, so callers sharing it across
		''' threads lock on this object themselves.
		''' </summary>
		Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
			Get
				Return Me
			End Get
		End Property

		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return New CollectionEnumerator(Me.m_DataTable)
		End Function

		Private Class CollectionEnumerator
			Implements IEnumerator
			Const ROWINDEX As Integer = -1
			Private position As Integer = ROWINDEX
			Private t As CompanyTradeAsDataSet.CompanyTradeAsDataTable

			Public Sub New(ByVal t As CompanyTradeAsDataSet.CompanyTradeAsDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
				' Checks the live Rows.Count on every step, so rows added during the loop are
				' visited. With 2 rows, position moves -1 to 0 to 1 with True, then the third call
				' returns False.
				If position < t.Rows.Count - 1 Then
					position += 1
					Return True
				Else
					Return False
				End If
			End Function

			Public Sub Reset() Implements IEnumerator.Reset
				position = ROWINDEX
			End Sub

			Public ReadOnly Property Current() As Object Implements IEnumerator.Current
				Get
					' Builds a new wrapper on every read, so reading Current twice yields two
					' distinct objects over one row.
					Return New CompanyTradeAs(CType(t.Rows(position), CompanyTradeAsDataSet.CompanyTradeAsRow))
				End Get
			End Property
		End Class
	End Class

End Namespace
