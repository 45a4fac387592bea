' Wraps typed ADO.NET DataSet rows and tables in business objects for company, contact and
' company-type views. Each row class holds one typed row plus the DataSet that owns it, and passes
' every property straight through to a column. Each collection class implements IList over one
' typed DataTable and builds a fresh row wrapper on every read. To load data, a collection asks
' DataAdapterFactoryProxy for an adapter, copies its own Filter onto it, then hands its DataSet to
' Fill or FillPage, so Filter must be set before those calls. Edits and deletes act on the shared
' rows, so they show through every wrapper, collection and DataSet that reaches the same table.
Option Strict On
Option Explicit On 

Imports PhoneMonitoringBF
Namespace PhoneMonitoringBO

#Region " vwCompaniesByNameCollection "
	''' <summary>
	''' Exposes the xCompanies table as a list of vwCompaniesByName. The table holds the data, not
	''' this object, so two collections built on one table see the same rows.
	''' </summary>
	Public Class vwCompaniesByNameCollection
		Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

		''' <summary>
		''' Kept here until a data method runs. GetRecordCount, FillPage and Fill each copy it onto
		''' the adapter they fetch, so a change takes effect on the next call and not before.
		''' </summary>
		Private m_Filter As String
		Private m_DataTable As vwCompaniesByNameDataSet.xCompaniesDataTable
		Private m_DataSet As vwCompaniesByNameDataSet
		''' <summary>
		''' Shares the caller's table. The DataSet is found through the table's owner rather than
		''' passed in, and the fills below load into that DataSet. If the table has no DataSet,
		''' m_DataSet is Nothing.
		''' </summary>
		Public Sub New(ByVal dataTable As vwCompaniesByNameDataSet.xCompaniesDataTable)
			m_DataTable = dataTable
			m_DataSet = CType(m_DataTable.DataSet, vwCompaniesByNameDataSet)
		End Sub
		''' <summary>
		''' Starts with an empty DataSet of its own, so the collection holds no rows until Fill or
		''' FillPage loads it.
		''' </summary>
		Public Sub New()
			m_DataSet = New vwCompaniesByNameDataSet
			m_DataTable = m_DataSet.xCompanies
		End Sub
		Public Property Filter() As String
			Get
				Return m_Filter
			End Get
			Set(ByVal Value As String)
				m_Filter = Value
			End Set
		End Property
		''' <summary>
		''' Returns the very DataSet the fills write into, so callers see loaded rows and pending
		''' changes through it.
		''' </summary>
		Public ReadOnly Property vwCompaniesByNameDataSet() As vwCompaniesByNameDataSet
			Get
				Return m_DataSet
			End Get
		End Property
		Public ReadOnly Property xCompaniesDataTable() As vwCompaniesByNameDataSet.xCompaniesDataTable
			Get
				Return m_DataTable
			End Get
		End Property
#Region "Data Methods"
		''' <summary>
		''' Only the company name reaches the adapter here. Filter is set on it, as in Fill and
		''' FillPage.
		''' </summary>
		Public Function GetRecordCount(ByVal strCompanyName As String) As Integer
			Dim dataAdapter As IvwCompaniesByNameDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompaniesByNameDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.GetRecordCount(strCompanyName)
		End Function
		''' <summary>
		''' Passes startRow and maxRows through unchanged; this class does not check them. The rows
		''' go into m_DataSet, and the returned number comes from the adapter.
		''' </summary>
		Public Function FillPage(ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
			Dim dataAdapter As IvwCompaniesByNameDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompaniesByNameDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.FillPage(m_DataSet, strCompanyName, startRow, maxRows)
		End Function
		''' <summary>
		''' Asks the factory for an adapter on every call and sets its Filter each time, so the
		''' collection keeps no adapter of its own between calls.
		''' </summary>
		Public Function Fill(ByVal strCompanyName As String) As Integer
			Dim dataAdapter As IvwCompaniesByNameDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompaniesByNameDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.Fill(m_DataSet, strCompanyName)
		End Function
#End Region

#Region "IList"
		''' <summary>
		''' Each IList member casts Object to the typed wrapper with CType. Any other type raises
		''' InvalidCastException. Nothing passes the cast and then fails when its row is read.
		''' </summary>
		Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return Me.Item(index)
			End Get
			Set(ByVal Value As Object)
				Me.Item(index) = CType(Value, vwCompaniesByName)
			End Set
		End Property
		Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			Insert(index, CType(value, vwCompaniesByName))
		End Sub
		Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			Remove(CType(value, vwCompaniesByName))
		End Sub
		Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return Contains(CType(value, vwCompaniesByName))
		End Function
		Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
			Return IndexOf(CType(value, vwCompaniesByName))
		End Function
		Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return Add(CType(value, vwCompaniesByName))
		End Function
		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
		Get
			Return False
		End Get
		End Property
#End Region

#Region "Typed List"
		''' <summary>
		''' Every read builds a new wrapper, so two reads of one index give different objects over
		''' the same row; compare them through IndexOf, not with Is. The setter copies column values
		''' into the row already at that index instead of swapping rows. The source wrapper may
		''' therefore come from another table with the same column layout.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As vwCompaniesByName
			Get
				Return New vwCompaniesByName(m_DataTable(index))
			End Get
			Set(ByVal Value As vwCompaniesByName)
				m_DataTable(index).ItemArray = Value.xCompaniesRow.ItemArray
			End Set
		End Property
		''' <summary>
		''' Delete on a row loaded from the database only marks it Deleted and leaves it in the
		''' table, so the change can be saved later. A row added since the last AcceptChanges is
		''' removed at once.
		''' </summary>
		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_DataTable(index).Delete()
		End Sub
		''' <summary>
		''' DataRowCollection.InsertAt takes only a detached row created by this same table. A row
		''' from a wrapper built with its own parameterless constructor belongs to a different
		''' DataSet's table and is refused.
		''' </summary>
		Public Sub Insert(ByVal index As Integer, ByVal value As vwCompaniesByName)
			m_DataTable.Rows.InsertAt(value.xCompaniesRow, index)
		End Sub
		''' <summary>
		''' Deletes the wrapper's row directly, without checking that the row belongs to this
		''' collection's table.
		''' </summary>
		Public Sub Remove(ByVal value As vwCompaniesByName)
			value.xCompaniesRow.Delete()
		End Sub
		''' <summary>
		''' Runs as a linear scan through IndexOf, so its cost grows with the row count.
		''' </summary>
		Public Function Contains(ByVal value As vwCompaniesByName) As Boolean
			Return (Me.IndexOf(value) <> -1)
		End Function
#End Region

		''' <summary>
		''' Walks from the last index down because deleting an added row removes it and shifts the
		''' rows after it. With added rows 0 to 2, it deletes 2, then 1, then 0; a forward walk
		''' would skip rows.
		''' </summary>
		Public Sub Clear() Implements System.Collections.IList.Clear
			For index As Integer = m_DataTable.Count - 1 To 0 Step -1
				m_DataTable(index).Delete()
			Next
		End Sub
#Region "ListBase"
		''' <summary>
		''' DataRow does not override Equals, so this matches on row identity. A wrapper from
		''' Item(2) is found at 2, while a different row holding equal values is not, and the result
		''' is -1.
		''' </summary>
		Public Function IndexOf(ByVal value As vwCompaniesByName) As Integer
			For index As Integer = 0 To m_DataTable.Count - 1
				If m_DataTable(index).Equals(value.xCompaniesRow) Then
					Return index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' The row is appended, so its index is the last one. A table of 3 rows becomes 4 and Add
		''' returns 3.
		''' </summary>
		Public Function Add(ByVal value As vwCompaniesByName) As Integer
			m_DataTable.AddxCompaniesRow(value.xCompaniesRow)
			Return Count - 1
		End Function
#End Region
#Region "CollectionBase"
		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
			Get
				Return False
			End Get
		End Property
		Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
			Get
				Return False
			End Get
		End Property
		''' <summary>
		''' Read live from the table, so it follows rows added or removed through any other
		''' reference to that table.
		''' </summary>
		Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
			Get
				Return m_DataTable.Count
			End Get
		End Property
		''' <summary>
		''' This copies wrapper items, not the DataRow objects themselves, so the array must accept
		''' vwCompaniesByName values.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
			' Places each wrapper at index plus its position. Copying 3 rows with index 2 fills
			' slots 2, 3 and 4, so the array needs room from index through index + Count - 1.
			For i As Integer = 0 To m_DataTable.Count - 1
				array.SetValue(Me.Item(i), index + i)
			Next
		End Sub
		''' <summary>
		''' Returns the collection itself; no member shown here locks on it.
		''' </summary>
		Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
			Get
				Return Me
			End Get
		End Property
		''' <summary>
		''' Each call starts a new enumerator at position -1 over the same table.
		''' </summary>
		Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return New CollectionEnumerator(m_DataTable)
		End Function
		Private Class CollectionEnumerator
			Implements System.Collections.IEnumerator

			''' <summary>
			''' -1 means before the first row; Current has no valid row until MoveNext has returned
			''' True.
			''' </summary>
			Dim position As Integer = -1
			Private t As vwCompaniesByNameDataSet.xCompaniesDataTable
			Public Sub New(ByVal t As vwCompaniesByNameDataSet.xCompaniesDataTable)
				Me.t = t
			End Sub
			''' <summary>
			''' Rechecks Rows.Count at every step, so rows appended during a loop are reached. With
			''' 2 rows, -1 becomes 0 and then 1, each returning True; then 1 is not below 1, so it
			''' returns False and position stays 1.
			''' </summary>
			Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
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
					' Casts the untyped DataRow back to the typed row and wraps it anew on each
					' read.
					Return New vwCompaniesByName(CType(t.Rows(position), vwCompaniesByNameDataSet.xCompaniesRow))
				End Get
			End Property
		End Class
#End Region

	End Class
#End Region

#Region " vwCompanyInfoContacts "
	''' <summary>
	''' Gives one xContacts row typed properties. Each getter and setter works on that row's column
	''' directly, so a set value is in the row at once and visible to every wrapper of the same row.
	''' </summary>
	Public Class vwCompanyInfoContacts

		Private m_DataRow As vwCompanyInfoContactsDataSet.xContactsRow
		Private m_DataSet As vwCompanyInfoContactsDataSet

		''' <summary>
		''' Works from a row whose table sits inside a vwCompanyInfoContactsDataSet. The DataSet is
		''' reached through the row's table, not passed in.
		''' </summary>
		Public Sub New(ByVal dataRow As vwCompanyInfoContactsDataSet.xContactsRow)
			m_DataRow = dataRow
			m_DataSet = CType(dataRow.Table.DataSet, vwCompanyInfoContactsDataSet)
		End Sub

		''' <summary>
		''' NewxContactsRow creates a row for this private DataSet's table without adding it. The
		''' row stays detached, and only that same table will accept it through Add or InsertAt.
		''' </summary>
		Public Sub New()
			m_DataSet = New vwCompanyInfoContactsDataSet
			m_DataRow = m_DataSet.xContacts.NewxContactsRow
		End Sub

		Public ReadOnly Property vwCompanyInfoContactsDataSet() As vwCompanyInfoContactsDataSet
			Get
				Return m_DataSet
			End Get
		End Property

		''' <summary>
		''' Collection Add, Insert, IndexOf and the Item setter all reach the underlying row through
		''' this property.
		''' </summary>
		Public ReadOnly Property xContactsRow() As vwCompanyInfoContactsDataSet.xContactsRow
			Get
				Return m_DataRow
			End Get
		End Property

		''' <summary>
		''' Acts on the shared row, so any collection over the same table sees the change, following
		''' the same delete-or-mark rule as collection Remove.
		''' </summary>
		Public Sub Remove()
			m_DataRow.Delete()
		End Sub

		Public Property ContactID() As Long
			Get
				Return m_DataRow.ContactID
			End Get
			Set(ByVal Value As Long)
				m_DataRow.ContactID = Value
			End Set
		End Property
		Public Property ContactCode() As String
			Get
				Return m_DataRow.ContactCode
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactCode = Value
			End Set
		End Property
		Public Property ContactPosition() As String
			Get
				Return m_DataRow.ContactPosition
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactPosition = Value
			End Set
		End Property
		Public Property SalutationName() As String
			Get
				Return m_DataRow.SalutationName
			End Get
			Set(ByVal Value As String)
				m_DataRow.SalutationName = Value
			End Set
		End Property
		Public Property ContactFirstName() As String
			Get
				Return m_DataRow.ContactFirstName
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactFirstName = Value
			End Set
		End Property
		Public Property ContactLastName() As String
			Get
				Return m_DataRow.ContactLastName
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactLastName = Value
			End Set
		End Property
		Public Property ContactPhone1() As String
			Get
				Return m_DataRow.ContactPhone1
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactPhone1 = Value
			End Set
		End Property
		Public Property ContactPhone2() As String
			Get
				Return m_DataRow.ContactPhone2
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactPhone2 = Value
			End Set
		End Property
		Public Property ContactMobile() As String
			Get
				Return m_DataRow.ContactMobile
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactMobile = Value
			End Set
		End Property
		Public Property ContactFax() As String
			Get
				Return m_DataRow.ContactFax
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactFax = Value
			End Set
		End Property
		Public Property ContactEmail() As String
			Get
				Return m_DataRow.ContactEmail
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactEmail = Value
			End Set
		End Property
		Public Property ContactNote() As String
			Get
				Return m_DataRow.ContactNote
			End Get
			Set(ByVal Value As String)
				m_DataRow.ContactNote = Value
			End Set
		End Property
		Public Property ContactIsActive() As Boolean
			Get
				Return m_DataRow.ContactIsActive
			End Get
			Set(ByVal Value As Boolean)
				m_DataRow.ContactIsActive = Value
			End Set
		End Property
	End Class
#End Region

#Region " vwCompanyInfoContactsCollection "
	''' <summary>
	''' Uses the same list design as vwCompaniesByNameCollection, here over the xContacts table and
	''' vwCompanyInfoContacts wrappers.
	''' </summary>
	Public Class vwCompanyInfoContactsCollection
		Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

		''' <summary>
		''' Copied onto every adapter before a count or fill, so set it before those calls.
		''' </summary>
		Private m_Filter As String
		Private m_DataTable As vwCompanyInfoContactsDataSet.xContactsDataTable
		Private m_DataSet As vwCompanyInfoContactsDataSet
		''' <summary>
		''' Shares the caller's table and takes the DataSet from its owner. Fill and FillPage load
		''' into that DataSet, not into the table object directly.
		''' </summary>
		Public Sub New(ByVal dataTable As vwCompanyInfoContactsDataSet.xContactsDataTable)
			m_DataTable = dataTable
			m_DataSet = CType(m_DataTable.DataSet, vwCompanyInfoContactsDataSet)
		End Sub
		''' <summary>
		''' Builds a private empty DataSet, so nothing shows until a fill runs.
		''' </summary>
		Public Sub New()
			m_DataSet = New vwCompanyInfoContactsDataSet
			m_DataTable = m_DataSet.xContacts
		End Sub
		Public Property Filter() As String
			Get
				Return m_Filter
			End Get
			Set(ByVal Value As String)
				m_Filter = Value
			End Set
		End Property
		Public ReadOnly Property vwCompanyInfoContactsDataSet() As vwCompanyInfoContactsDataSet
			Get
				Return m_DataSet
			End Get
		End Property
		Public ReadOnly Property xContactsDataTable() As vwCompanyInfoContactsDataSet.xContactsDataTable
			Get
				Return m_DataTable
			End Get
		End Property
#Region "Data Methods"
		''' <summary>
		''' Filter is applied to this count, as Fill and FillPage pass it.
		''' </summary>
		Public Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer
			Dim dataAdapter As IvwCompanyInfoContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyInfoContactsDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.GetRecordCount(intCompanyID, blnActive)
		End Function
		''' <summary>
		''' Both intCompanyID and blnActive go to the adapter along with the unchecked page bounds.
		''' The rows land in m_DataSet.
		''' </summary>
		Public Function FillPage(ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
			Dim dataAdapter As IvwCompanyInfoContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyInfoContactsDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.FillPage(m_DataSet, intCompanyID, blnActive, startRow, maxRows)
		End Function
		''' <summary>
		''' Loads every row the adapter returns for the company and flag into m_DataSet, and returns
		''' the adapter's number.
		''' </summary>
		Public Function Fill(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer
			Dim dataAdapter As IvwCompanyInfoContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyInfoContactsDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.Fill(m_DataSet, intCompanyID, blnActive)
		End Function
#End Region

#Region "IList"
		''' <summary>
		''' CType casts here raise InvalidCastException for any type other than
		''' vwCompanyInfoContacts.
		''' </summary>
		Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return Me.Item(index)
			End Get
			Set(ByVal Value As Object)
				Me.Item(index) = CType(Value, vwCompanyInfoContacts)
			End Set
		End Property
		Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			Insert(index, CType(value, vwCompanyInfoContacts))
		End Sub
		Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			Remove(CType(value, vwCompanyInfoContacts))
		End Sub
		Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return Contains(CType(value, vwCompanyInfoContacts))
		End Function
		Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
			Return IndexOf(CType(value, vwCompanyInfoContacts))
		End Function
		Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return Add(CType(value, vwCompanyInfoContacts))
		End Function
		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
		Get
			Return False
		End Get
		End Property
#End Region

#Region "Typed List"
		''' <summary>
		''' Builds a fresh wrapper per read. The setter copies values into the existing row, so the
		''' row at index keeps its own identity.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As vwCompanyInfoContacts
			Get
				Return New vwCompanyInfoContacts(m_DataTable(index))
			End Get
			Set(ByVal Value As vwCompanyInfoContacts)
				m_DataTable(index).ItemArray = Value.xContactsRow.ItemArray
			End Set
		End Property
		''' <summary>
		''' Follows the same rule as the companies collection: rows loaded from the database are
		''' marked Deleted, and rows added since the last AcceptChanges disappear.
		''' </summary>
		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_DataTable(index).Delete()
		End Sub
		''' <summary>
		''' The row must be detached and created by this table, or InsertAt refuses it.
		''' </summary>
		Public Sub Insert(ByVal index As Integer, ByVal value As vwCompanyInfoContacts)
			m_DataTable.Rows.InsertAt(value.xContactsRow, index)
		End Sub
		Public Sub Remove(ByVal value As vwCompanyInfoContacts)
			value.xContactsRow.Delete()
		End Sub
		Public Function Contains(ByVal value As vwCompanyInfoContacts) As Boolean
			Return (Me.IndexOf(value) <> -1)
		End Function
#End Region

		''' <summary>
		''' Walks backward so that rows removed by Delete do not shift indexes the loop has yet to
		''' visit.
		''' </summary>
		Public Sub Clear() Implements System.Collections.IList.Clear
			For index As Integer = m_DataTable.Count - 1 To 0 Step -1
				m_DataTable(index).Delete()
			Next
		End Sub
#Region "ListBase"
		''' <summary>
		''' Matches on row identity, not on column values, and returns -1 when the row is absent.
		''' </summary>
		Public Function IndexOf(ByVal value As vwCompanyInfoContacts) As Integer
			For index As Integer = 0 To m_DataTable.Count - 1
				If m_DataTable(index).Equals(value.xContactsRow) Then
					Return index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' The appended row's index is Count - 1; with 5 rows before the call, it returns 5.
		''' </summary>
		Public Function Add(ByVal value As vwCompanyInfoContacts) As Integer
			m_DataTable.AddxContactsRow(value.xContactsRow)
			Return Count - 1
		End Function
#End Region
#Region "CollectionBase"
		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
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
				Return m_DataTable.Count
			End Get
		End Property
		''' <summary>
		''' Writes wrappers from index onward, one per row, so the target array must accept
		''' vwCompanyInfoContacts.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
			For i As Integer = 0 To m_DataTable.Count - 1
				array.SetValue(Me.Item(i), index + i)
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

			Dim position As Integer = -1
			Private t As vwCompanyInfoContactsDataSet.xContactsDataTable
			Public Sub New(ByVal t As vwCompanyInfoContactsDataSet.xContactsDataTable)
				Me.t = t
			End Sub
			Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
				' Stops once position reaches the last row; on an empty table, the first call
				' returns False at once.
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
					' Returns a new wrapper on each read of Current for the same position.
					Return New vwCompanyInfoContacts(CType(t.Rows(position), vwCompanyInfoContactsDataSet.xContactsRow))
				End Get
			End Property
		End Class
#End Region

	End Class
#End Region

#Region " vwCompanyTypeByBlnShow "
	''' <summary>
	''' Wraps one xCompanyTypes row; each property reads or writes its column directly.
	''' </summary>
	Public Class vwCompanyTypeByBlnShow

		Private m_DataRow As vwCompanyTypeByBlnShowDataSet.xCompanyTypesRow
		Private m_DataSet As vwCompanyTypeByBlnShowDataSet

		''' <summary>
		''' Takes the DataSet from the row's table, so wrapper and collection can share one DataSet.
		''' </summary>
		Public Sub New(ByVal dataRow As vwCompanyTypeByBlnShowDataSet.xCompanyTypesRow)
			m_DataRow = dataRow
			m_DataSet = CType(dataRow.Table.DataSet, vwCompanyTypeByBlnShowDataSet)
		End Sub

		''' <summary>
		''' The new row is detached and tied to this private DataSet's table until it is added
		''' there.
		''' </summary>
		Public Sub New()
			m_DataSet = New vwCompanyTypeByBlnShowDataSet
			m_DataRow = m_DataSet.xCompanyTypes.NewxCompanyTypesRow
		End Sub

		Public ReadOnly Property vwCompanyTypeByBlnShowDataSet() As vwCompanyTypeByBlnShowDataSet
			Get
				Return m_DataSet
			End Get
		End Property

		Public ReadOnly Property xCompanyTypesRow() As vwCompanyTypeByBlnShowDataSet.xCompanyTypesRow
			Get
				Return m_DataRow
			End Get
		End Property

		''' <summary>
		''' Deletes the shared row in place, whichever collection or DataSet reaches it.
		''' </summary>
		Public Sub Remove()
			m_DataRow.Delete()
		End Sub

		Public Property CompanyTypeID() As Long
			Get
				Return m_DataRow.CompanyTypeID
			End Get
			Set(ByVal Value As Long)
				m_DataRow.CompanyTypeID = Value
			End Set
		End Property
		Public Property CompanyTypeName() As String
			Get
				Return m_DataRow.CompanyTypeName
			End Get
			Set(ByVal Value As String)
				m_DataRow.CompanyTypeName = Value
			End Set
		End Property
		Public Property CompanyTypeShow() As Boolean
			Get
				Return m_DataRow.CompanyTypeShow
			End Get
			Set(ByVal Value As Boolean)
				m_DataRow.CompanyTypeShow = Value
			End Set
		End Property
	End Class
#End Region

#Region " vwCompanyTypeByBlnShowCollection "
	''' <summary>
	''' Uses the same list design as the two collections above, over xCompanyTypes rows and
	''' vwCompanyTypeByBlnShow wrappers.
	''' </summary>
	Public Class vwCompanyTypeByBlnShowCollection
		Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

		''' <summary>
		''' Not applied on its own; only pushed onto the adapter by the three data methods.
		''' </summary>
		Private m_Filter As String
		Private m_DataTable As vwCompanyTypeByBlnShowDataSet.xCompanyTypesDataTable
		Private m_DataSet As vwCompanyTypeByBlnShowDataSet
		Public Sub New(ByVal dataTable As vwCompanyTypeByBlnShowDataSet.xCompanyTypesDataTable)
			m_DataTable = dataTable
			m_DataSet = CType(m_DataTable.DataSet, vwCompanyTypeByBlnShowDataSet)
		End Sub
		Public Sub New()
			m_DataSet = New vwCompanyTypeByBlnShowDataSet
			m_DataTable = m_DataSet.xCompanyTypes
		End Sub
		Public Property Filter() As String
			Get
				Return m_Filter
			End Get
			Set(ByVal Value As String)
				m_Filter = Value
			End Set
		End Property
		Public ReadOnly Property vwCompanyTypeByBlnShowDataSet() As vwCompanyTypeByBlnShowDataSet
			Get
				Return m_DataSet
			End Get
		End Property
		Public ReadOnly Property xCompanyTypesDataTable() As vwCompanyTypeByBlnShowDataSet.xCompanyTypesDataTable
			Get
				Return m_DataTable
			End Get
		End Property
#Region "Data Methods"
		''' <summary>
		''' Only blnShow reaches the adapter. Filter is set here too.
		''' </summary>
		Public Function GetRecordCount(ByVal blnShow As Boolean) As Integer
			Dim dataAdapter As IvwCompanyTypeByBlnShowDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyTypeByBlnShowDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.GetRecordCount(blnShow)
		End Function
		''' <summary>
		''' blnShow and the page bounds go straight to the adapter, which fills m_DataSet.
		''' </summary>
		Public Function FillPage(ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
			Dim dataAdapter As IvwCompanyTypeByBlnShowDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyTypeByBlnShowDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.FillPage(m_DataSet, blnShow, startRow, maxRows)
		End Function
		''' <summary>
		''' Loads every row for blnShow into m_DataSet and returns the adapter's number.
		''' </summary>
		Public Function Fill(ByVal blnShow As Boolean) As Integer
			Dim dataAdapter As IvwCompanyTypeByBlnShowDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyTypeByBlnShowDataAdapter
			dataAdapter.Filter = m_Filter
			Return dataAdapter.Fill(m_DataSet, blnShow)
		End Function
#End Region

#Region "IList"
		''' <summary>
		''' The Object-typed IList members funnel into the typed members below through CType.
		''' </summary>
		Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return Me.Item(index)
			End Get
			Set(ByVal Value As Object)
				Me.Item(index) = CType(Value, vwCompanyTypeByBlnShow)
			End Set
		End Property
		Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			Insert(index, CType(value, vwCompanyTypeByBlnShow))
		End Sub
		Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			Remove(CType(value, vwCompanyTypeByBlnShow))
		End Sub
		Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return Contains(CType(value, vwCompanyTypeByBlnShow))
		End Function
		Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
			Return IndexOf(CType(value, vwCompanyTypeByBlnShow))
		End Function
		Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return Add(CType(value, vwCompanyTypeByBlnShow))
		End Function
		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
		Get
			Return False
		End Get
		End Property
#End Region

#Region "Typed List"
		''' <summary>
		''' Reads wrap the row fresh each time. Writes copy ItemArray, so the source may belong to
		''' any table with matching columns.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As vwCompanyTypeByBlnShow
			Get
				Return New vwCompanyTypeByBlnShow(m_DataTable(index))
			End Get
			Set(ByVal Value As vwCompanyTypeByBlnShow)
				m_DataTable(index).ItemArray = Value.xCompanyTypesRow.ItemArray
			End Set
		End Property
		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_DataTable(index).Delete()
		End Sub
		''' <summary>
		''' InsertAt takes only a detached row created by this table.
		''' </summary>
		Public Sub Insert(ByVal index As Integer, ByVal value As vwCompanyTypeByBlnShow)
			m_DataTable.Rows.InsertAt(value.xCompanyTypesRow, index)
		End Sub
		Public Sub Remove(ByVal value As vwCompanyTypeByBlnShow)
			value.xCompanyTypesRow.Delete()
		End Sub
		Public Function Contains(ByVal value As vwCompanyTypeByBlnShow) As Boolean
			Return (Me.IndexOf(value) <> -1)
		End Function
#End Region

		''' <summary>
		''' Runs from the end down, because deleted rows that were added since the last
		''' AcceptChanges leave the table and shift indexes.
		''' </summary>
		Public Sub Clear() Implements System.Collections.IList.Clear
			For index As Integer = m_DataTable.Count - 1 To 0 Step -1
				m_DataTable(index).Delete()
			Next
		End Sub
#Region "ListBase"
		''' <summary>
		''' Compares row references, so wrappers made at different times over one row still match.
		''' </summary>
		Public Function IndexOf(ByVal value As vwCompanyTypeByBlnShow) As Integer
			For index As Integer = 0 To m_DataTable.Count - 1
				If m_DataTable(index).Equals(value.xCompanyTypesRow) Then
					Return index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' Returns 3 after adding to a table of 3 rows, since the row goes at the end.
		''' </summary>
		Public Function Add(ByVal value As vwCompanyTypeByBlnShow) As Integer
			m_DataTable.AddxCompanyTypesRow(value.xCompanyTypesRow)
			Return Count - 1
		End Function
#End Region
#Region "CollectionBase"
		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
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
				Return m_DataTable.Count
			End Get
		End Property
		''' <summary>
		''' Fills array slots index through index + Count - 1 with new wrappers.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
			For i As Integer = 0 To m_DataTable.Count - 1
				array.SetValue(Me.Item(i), index + i)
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

			Dim position As Integer = -1
			Private t As vwCompanyTypeByBlnShowDataSet.xCompanyTypesDataTable
			Public Sub New(ByVal t As vwCompanyTypeByBlnShowDataSet.xCompanyTypesDataTable)
				Me.t = t
			End Sub
			''' <summary>
			''' With 0 rows, -1 is not below -1, so the first call returns False.
			''' </summary>
			Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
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
					Return New vwCompanyTypeByBlnShow(CType(t.Rows(position), vwCompanyTypeByBlnShowDataSet.xCompanyTypesRow))
				End Get
			End Property
		End Class
#End Region

	End Class
#End Region

#Region " vwCompanyTypes "
	''' <summary>
	''' Wraps one xCompanyTypes row of vwCompanyTypesDataSet; each property passes straight to its
	''' column.
	''' </summary>
	Public Class vwCompanyTypes

		Private m_DataRow As vwCompanyTypesDataSet.xCompanyTypesRow
		Private m_DataSet As vwCompanyTypesDataSet

		''' <summary>
		''' Takes the DataSet from the row's table rather than from a parameter.
		''' </summary>
		Public Sub New(ByVal dataRow As vwCompanyTypesDataSet.xCompanyTypesRow)
			m_DataRow = dataRow
			m_DataSet = CType(dataRow.Table.DataSet, vwCompanyTypesDataSet)
		End Sub

		''' <summary>
		''' Creates a private DataSet and a detached row for its table; the row is not in any
		''' table's rows until it is added.
		''' </summary>
		Public Sub New()
			m_DataSet = New vwCompanyTypesDataSet
			m_DataRow = m_DataSet.xCompanyTypes.NewxCompanyTypesRow
		End Sub

		Public ReadOnly Property vwCompanyTypesDataSet() As vwCompanyTypesDataSet
			Get
				Return m_DataSet
			End Get
		End Property

		Public ReadOnly Property xCompanyTypesRow() As vwCompanyTypesDataSet.xCompanyTypesRow
			Get
				Return m_DataRow
			End Get
		End Property

		''' <summary>
		''' Deletes the shared row, so every reference to that row sees the change.
		''' </summary>
		Public Sub Remove()
			m_DataRow.Delete()
		End Sub

		Public Property CompanyTypeID() As Long
			Get
				Return m_DataRow.CompanyTypeID
			End Get
			Set(ByVal Value As Long)
				m_DataRow.CompanyTypeID = Value
			End Set
		End Property
		Public Property CompanyTypeName() As String
			Get
				Return m_DataRow.CompanyTypeName
			End Get
			Set(ByVal Value As String)
				m_DataRow.CompanyTypeName = Value
			End Set
		End Property
	End Class
#End Region

End Namespace
