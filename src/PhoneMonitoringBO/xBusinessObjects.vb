' Wraps typed DataSets for licenses, license servers, postcodes and privileges in business objects
' that either hold one row or expose a whole typed table as an IList. Each single-row class keeps
' a row and the set that holds it. Fill swaps in a freshly loaded set, the properties edit the row
' in place, and Update attaches a detached row before pushing the whole set through an adapter
' taken from DataAdapterFactoryProxy.Instance. The collection classes make a new wrapper around a
' shared DataRow on each access, so edits through any wrapper reach the table. Their removals only
' mark rows deleted, and the database changes when Update runs.
Option Strict Off

Namespace PhoneMonitoringBO

''' <summary>
''' Presents the typed license table as a non-generic list. Every list operation works directly on
''' m_DataTable's rows, and the set that owns the table is what Update, Fill and FillPage send to
''' the adapter.
''' </summary>
Public Class xLicensesCollection
	Implements IList, ICollection, IEnumerable
	Private m_DataTable As PhoneMonitoringBF.xLicensesDataSet.xLicensesDataTable
	Private m_DataSet As PhoneMonitoringBF.xLicensesDataSet

	''' <summary>
	''' Wraps an existing typed table and its owning set, so loads and saves act on the set the
	''' caller already holds. DirectCast requires the table's DataSet to be the typed license set.
	''' </summary>
	Public Sub New(ByVal dataTable As PhoneMonitoringBF.xLicensesDataSet.xLicensesDataTable)
		m_DataTable = dataTable
		m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.xLicensesDataSet)
	End Sub

	''' <summary>
	''' Starts from an empty typed set, so Fill or FillPage must run before the list has any rows to
	''' read.
	''' </summary>
	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xLicensesDataSet()
		m_DataTable = m_DataSet.xLicenses
	End Sub

	''' <summary>
	''' The row takes the table's schema but stays detached until it is passed to Add, so it is
	''' neither counted nor enumerated before then.
	''' </summary>
	Public Function NewxLicenses() As xLicenses
		Return New xLicenses(m_DataTable.NewxLicensesRow())
	End Function

	''' <summary>
	''' Uses the typed table's primary-key lookup and wraps the row it finds rather than a copy, so
	''' setting values through the result changes the table. An absent key gives Nothing, not an
	''' exception.
	''' </summary>
	Public Function FindByLicenseKey(ByVal _LicenseKey As String) As xLicenses
		Dim row As PhoneMonitoringBF.xLicensesDataSet.xLicensesRow
		row = m_DataTable.FindByLicenseKey(_LicenseKey)
		If row Is Nothing Then
			Return Nothing
		Else
			Return New xLicenses(row)
		End If
	End Function

	Public ReadOnly Property xLicensesDataSet() As PhoneMonitoringBF.xLicensesDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xLicensesDataTable() As PhoneMonitoringBF.xLicensesDataSet.xLicensesDataTable
		Get
			Return m_DataTable
		End Get
	End Property

	''' <summary>
	''' A new adapter is fetched from the factory proxy on each call, and the whole set is passed to
	''' it, so rows added, edited or marked deleted anywhere in this set are saved together. The
	''' result is whatever count the adapter returns.
	''' </summary>
	Public Function Update() As Integer
		Dim da As PhoneMonitoringBF.IxLicensesDataAdapter
		da = DataAdapterFactoryProxy.Instance.GetxLicensesDataAdapter
		Return da.Update(m_DataSet)
	End Function

	''' <summary>
	''' Asks the adapter for a count and neither reads nor changes the local set, so it can size
	''' paging before FillPage runs.
	''' </summary>
	Public Function GetRecordCount() As Integer
		Dim da As PhoneMonitoringBF.IxLicensesDataAdapter

		da = DataAdapterFactoryProxy.Instance.GetxLicensesDataAdapter
		Return da.GetRecordCount()
	End Function

	''' <summary>
	''' Passes startRow and maxRows straight to the adapter and loads the rows into the same set the
	''' list reads. For example, startRow 20 with maxRows 10 requests the page after the first
	''' twenty rows, in the adapter's own terms.
	''' </summary>
	Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
		Dim da As PhoneMonitoringBF.IxLicensesDataAdapter

		da = DataAdapterFactoryProxy.Instance.GetxLicensesDataAdapter
		Return da.FillPage(m_DataSet, startRow, maxRows)
	End Function

	Public Function Fill() As Integer
		Dim da As PhoneMonitoringBF.IxLicensesDataAdapter
		da = DataAdapterFactoryProxy.Instance.GetxLicensesDataAdapter
		Return da.Fill(m_DataSet)
	End Function

	''' <summary>
	''' The untyped IList members only cast and forward to the typed members below. A value of
	''' another type fails at DirectCast with an InvalidCastException.
	''' </summary>
	Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
		Get
			Return Me(index)
		End Get
		Set(ByVal Value As Object)
			Me(index) = DirectCast(Value, xLicenses)
		End Set
	End Property

	Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
		Insert(index, DirectCast(value, xLicenses))
	End Sub

	Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
		Remove(DirectCast(value, xLicenses))
	End Sub

	Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
		Return Contains(DirectCast(value, xLicenses))
	End Function

	Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
		Return IndexOf(DirectCast(value, xLicenses))
	End Function

	Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
		Return Add(DirectCast(value, xLicenses))
	End Function

	Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' The getter builds a new wrapper on each read, so two reads of the same index give distinct
	''' objects over one DataRow. The setter copies the value's field values into the existing row,
	''' which keeps the row's identity and lets it be tracked as modified, while the value's own row
	''' stays separate.
	''' </summary>
	Default Public Property Item(ByVal index As Integer) As xLicenses
		Get
			Return New xLicenses(m_DataTable.Item(index))
		End Get
		Set(ByVal value As xLicenses)
			m_DataTable.Item(index).ItemArray = value.xLicensesRow.ItemArray
		End Set
	End Property

	''' <summary>
	''' Marks the row deleted instead of removing it outright, so the delete reaches the database
	''' only when Update runs.
	''' </summary>
	Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
		m_DataTable.Item(index).Delete()
	End Sub

	''' <summary>
	''' Forwards to Add, so the row is appended at the end of the table and index plays no part in
	''' where it lands.
	''' </summary>
	Public Sub Insert(ByVal index As Integer, ByVal value As xLicenses)
		Add(value)
	End Sub

	''' <summary>
	''' Acts on the value's own row whatever table holds it, and marks it deleted as RemoveAt does.
	''' </summary>
	Public Sub Remove(ByVal value As xLicenses)
		value.xLicensesRow.Delete()
	End Sub

	''' <summary>
	''' Goes through IndexOf, so only the very DataRow held by the value counts as a match, not a
	''' different row that holds equal values.
	''' </summary>
	Public Function Contains(ByVal value As xLicenses) As Boolean
		Return (Not (Me.IndexOf(value) = -1))
	End Function

	''' <summary>
	''' Marks each row for deletion through the table's enumerator, so rows that came from the
	''' database are deleted on the next Update.
	''' </summary>
	Public Sub Clear() Implements IList.Clear
		Dim row As DataRow
		For Each row In m_DataTable
			row.Delete()
		Next
	End Sub

	''' <summary>
	''' Scans rows in order and compares them with DataRow.Equals, which is reference equality.
	''' Because the wrappers are rebuilt on each access, comparing the underlying rows is what lets
	''' a wrapper taken from Item be found again.
	''' </summary>
	Public Function IndexOf(ByVal value As xLicenses) As Integer
		Dim i As Integer
		For i = 0 To m_DataTable.Count - 1
			If m_DataTable.Item(i).Equals(value.xLicensesRow) Then
				Return i
			End If
		Next
		Return -1
	End Function

	''' <summary>
	''' Attaches the value's detached row to the table, for example one made by NewxLicenses, so the
	''' next Update can insert it.
	''' </summary>
	Public Function Add(ByVal value As xLicenses) As Integer
		m_DataTable.AddxLicensesRow(value.xLicensesRow)
		Return Count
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

	''' <summary>
	''' Counts every row object in the table, including rows marked deleted, since Delete leaves
	''' them in Rows.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements ICollection.Count
		Get
			Return m_DataTable.Count
		End Get
	End Property

	''' <summary>
	''' Copies the raw DataRow objects into the array, not wrappers, so the array's element type
	''' must accept DataRow.
	''' </summary>
	Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
		m_DataTable.Rows.CopyTo(array, index)
	End Sub

	''' <summary>
	''' SyncRoot returns the list itself. IsSynchronized reports False, so callers must lock on
	''' SyncRoot themselves if they share the list across threads.
	''' </summary>
	Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
		Get
			Return Me
		End Get
	End Property

	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return New CollectionEnumerator(m_DataTable)
	End Function

	''' <summary>
	''' Walks the live table by position, starting before the first row. Because MoveNext reads
	''' Rows.Count on every call, rows added during enumeration are reached, and no version check
	''' guards against changes.
	''' </summary>
	Private Class CollectionEnumerator
		Implements IEnumerator
		Private position As Integer = -1
		Private t As PhoneMonitoringBF.xLicensesDataSet.xLicensesDataTable

		Public Sub New(ByVal t As PhoneMonitoringBF.xLicensesDataSet.xLicensesDataTable)
			Me.t = t
		End Sub

		''' <summary>
		''' With 3 rows, position moves from -1 to 0, 1 and 2, and the fourth call returns False
		''' because 2 is not less than 2.
		''' </summary>
		Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
			If (Me.position < (Me.t.Rows.Count - 1)) Then
				Me.position = (Me.position + 1)
				Return True
			Else
				Return False
			End If
		End Function

		Public Sub Reset() Implements IEnumerator.Reset
			position = -1
		End Sub

		''' <summary>
		''' Wraps the row at the current position on each read. Reading before the first MoveNext
		''' uses position -1, and the row lookup fails.
		''' </summary>
		Public ReadOnly Property Current() As Object Implements IEnumerator.Current
			Get
				Return New xLicenses(DirectCast(Me.t.Rows(position), PhoneMonitoringBF.xLicensesDataSet.xLicensesRow))
			End Get
		End Property
	End Class

End Class

''' <summary>
''' Holds one license-server row with the set that owns it. Fill loads by key, the properties edit
''' the row, and Update or Delete save it.
''' </summary>
Public Class xLicenseServer
	Private m_DataRow As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerRow
	Private m_DataSet As PhoneMonitoringBF.xLicenseServerDataSet
	
	''' <summary>
	''' Takes the owning set from the row's table, so the row must already be in a typed
	''' license-server table. A detached row from NewxLicenseServerRow still has its table, which is
	''' what the collection's factory method relies on.
	''' </summary>
	Public Sub New(ByVal dataRow As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerRow)
		m_DataRow = dataRow
		m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.xLicenseServerDataSet)
	End Sub

	''' <summary>
	''' Creates a detached row in a new set, which Update attaches before it saves.
	''' </summary>
	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xLicenseServerDataSet()
		m_DataRow = m_DataSet.xLicenseServer.NewxLicenseServerRow()
	End Sub

	Public ReadOnly Property xLicenseServerDataSet() As PhoneMonitoringBF.xLicenseServerDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xLicenseServerRow() As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerRow
		Get
			Return m_DataRow
		End Get
	End Property

	''' <summary>
	''' Replaces the set with a newly loaded one, so the wrapper stops sharing any set it was built
	''' from. The adapter must return at least one row, because row 0 is read without checking.
	''' </summary>
	Public Sub Fill(ByVal _LicenseServerKey As String)
		Dim da As PhoneMonitoringBF.IxLicenseServerDataAdapter

		m_DataSet = New PhoneMonitoringBF.xLicenseServerDataSet()
		da = DataAdapterFactoryProxy.Instance.GetxLicenseServerDataAdapter()
		da.Fill(m_DataSet, _LicenseServerKey)
		m_DataRow = m_DataSet.xLicenseServer(0)
	End Sub

	''' <summary>
	''' Attaches a new row to the set's table before saving, then sends the whole set to the
	''' adapter.
	''' </summary>
	Public Sub Update()
		Dim da As PhoneMonitoringBF.IxLicenseServerDataAdapter
		If m_DataRow.RowState = DataRowState.Detached Then
			m_DataSet.xLicenseServer.AddxLicenseServerRow(m_DataRow)
		End If
		da = DataAdapterFactoryProxy.Instance.GetxLicenseServerDataAdapter()
		da.Update(m_DataSet)
		' When the table has any rows after saving, the wrapper takes row 0. When the set holds
		' only this row, that is the same row.
		If m_DataSet.xLicenseServer.Rows.Count > 0 Then
			m_DataRow = m_DataSet.xLicenseServer(0)
		End If
	End Sub

	''' <summary>
	''' A row never attached is left alone. Otherwise the row is marked deleted and Update is called
	''' so the delete is saved at once.
	''' </summary>
	Public Sub Delete()
		If Not m_DataRow.RowState = DataRowState.Detached Then
			m_DataRow.Delete()
			Me.Update()
		End If
	End Sub

	''' <summary>
	''' Each property reads or writes the wrapped row's typed column directly, so changes stay local
	''' until Update.
	''' </summary>
	Public Property LicenseServerKey() As String
		Get
			Return m_DataRow.LicenseServerKey
		End Get
		Set(ByVal Value As String)
			m_DataRow.LicenseServerKey = Value
		End Set
	End Property

	Public Property LicenseServerValue() As String
		Get
			Return m_DataRow.LicenseServerValue
		End Get
		Set(ByVal Value As String)
			m_DataRow.LicenseServerValue = Value
		End Set
	End Property

	Public Property LicenseServerDate() As Date
		Get
			Return m_DataRow.LicenseServerDate
		End Get
		Set(ByVal Value As Date)
			m_DataRow.LicenseServerDate = Value
		End Set
	End Property

End Class


''' <summary>
''' Exposes the typed license-server table as a list in the same way as the license list. Loads,
''' saves and deletes all act through the owning set.
''' </summary>
Public Class xLicenseServerCollection
	Implements IList, ICollection, IEnumerable
	Private m_DataTable As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerDataTable
	Private m_DataSet As PhoneMonitoringBF.xLicenseServerDataSet
	
	''' <summary>
	''' Requires the table to belong to a typed license-server set, because Update and Fill work on
	''' that set.
	''' </summary>
	Public Sub New(ByVal dataTable As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerDataTable)
		m_DataTable = dataTable
		m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.xLicenseServerDataSet)
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xLicenseServerDataSet()
		m_DataTable = m_DataSet.xLicenseServer
	End Sub

	''' <summary>
	''' Produces a wrapper over a detached row from this table. The collection's Add attaches it,
	''' and the wrapper's own Update adds it to the table directly.
	''' </summary>
	Public Function NewxLicenseServer() As xLicenseServer
		Return New xLicenseServer(m_DataTable.NewxLicenseServerRow())
	End Function

	''' <summary>
	''' Looks up by primary key and returns Nothing when no row matches. The wrapper shares the
	''' found row, so its Update or Delete saves through this collection's set.
	''' </summary>
	Public Function FindByLicenseServerKey(ByVal _LicenseServerKey As String) As xLicenseServer
		Dim row As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerRow
		row = m_DataTable.FindByLicenseServerKey(_LicenseServerKey)
		If row Is Nothing Then
			Return Nothing
		Else
			Return New xLicenseServer(row)
		End If
	End Function

	Public ReadOnly Property xLicenseServerDataSet() As PhoneMonitoringBF.xLicenseServerDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xLicenseServerDataTable() As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerDataTable
		Get
			Return m_DataTable
		End Get
	End Property

	''' <summary>
	''' Saves every pending change in the set through one adapter fetched at call time.
	''' </summary>
	Public Function Update() As Integer
		Dim da As PhoneMonitoringBF.IxLicenseServerDataAdapter
		da = DataAdapterFactoryProxy.Instance.GetxLicenseServerDataAdapter
		Return da.Update(m_DataSet)
	End Function

	Public Function GetRecordCount() As Integer
		Dim da As PhoneMonitoringBF.IxLicenseServerDataAdapter

		da = DataAdapterFactoryProxy.Instance.GetxLicenseServerDataAdapter
		Return da.GetRecordCount()
	End Function

	Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
		Dim da As PhoneMonitoringBF.IxLicenseServerDataAdapter

		da = DataAdapterFactoryProxy.Instance.GetxLicenseServerDataAdapter
		Return da.FillPage(m_DataSet, startRow, maxRows)
	End Function

	Public Function Fill() As Integer
		Dim da As PhoneMonitoringBF.IxLicenseServerDataAdapter
		da = DataAdapterFactoryProxy.Instance.GetxLicenseServerDataAdapter
		Return da.Fill(m_DataSet)
	End Function

	Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
		Get
			Return Me(index)
		End Get
		Set(ByVal Value As Object)
			Me(index) = DirectCast(Value, xLicenseServer)
		End Set
	End Property

	Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
		Insert(index, DirectCast(value, xLicenseServer))
	End Sub

	Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
		Remove(DirectCast(value, xLicenseServer))
	End Sub

	Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
		Return Contains(DirectCast(value, xLicenseServer))
	End Function

	Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
		Return IndexOf(DirectCast(value, xLicenseServer))
	End Function

	Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
		Return Add(DirectCast(value, xLicenseServer))
	End Function

	Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Reading builds a fresh wrapper. Writing copies values by column order into the existing row,
	''' so the value must come from the same schema.
	''' </summary>
	Default Public Property Item(ByVal index As Integer) As xLicenseServer
		Get
			Return New xLicenseServer(m_DataTable.Item(index))
		End Get
		Set(ByVal value As xLicenseServer)
			m_DataTable.Item(index).ItemArray = value.xLicenseServerRow.ItemArray
		End Set
	End Property

	Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
		m_DataTable.Item(index).Delete()
	End Sub

	''' <summary>
	''' Appends through Add, so the given index does not set the position.
	''' </summary>
	Public Sub Insert(ByVal index As Integer, ByVal value As xLicenseServer)
		Add(value)
	End Sub

	Public Sub Remove(ByVal value As xLicenseServer)
		value.xLicenseServerRow.Delete()
	End Sub

	Public Function Contains(ByVal value As xLicenseServer) As Boolean
		Return (Not (Me.IndexOf(value) = -1))
	End Function

	Public Sub Clear() Implements IList.Clear
		Dim row As DataRow
		For Each row In m_DataTable
			row.Delete()
		Next
	End Sub

	''' <summary>
	''' Linear scan comparing row references, so its cost grows with the table size and a value
	''' built from another set's row is never found.
	''' </summary>
	Public Function IndexOf(ByVal value As xLicenseServer) As Integer
		Dim i As Integer
		For i = 0 To m_DataTable.Count - 1
			If m_DataTable.Item(i).Equals(value.xLicenseServerRow) Then
				Return i
			End If
		Next
		Return -1
	End Function

	Public Function Add(ByVal value As xLicenseServer) As Integer
		m_DataTable.AddxLicenseServerRow(value.xLicenseServerRow)
		Return Count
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
			Return m_DataTable.Count
		End Get
	End Property

	''' <summary>
	''' Fills the array with DataRow objects starting at index, so the array needs room for Count
	''' elements from that point.
	''' </summary>
	Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
		m_DataTable.Rows.CopyTo(array, index)
	End Sub

	Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
		Get
			Return Me
		End Get
	End Property

	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return New CollectionEnumerator(m_DataTable)
	End Function

	''' <summary>
	''' Enumerates by position against the live row count and builds a new license-server wrapper
	''' for each row it reaches.
	''' </summary>
	Private Class CollectionEnumerator
		Implements IEnumerator
		Private position As Integer = -1
		Private t As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerDataTable

		Public Sub New(ByVal t As PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerDataTable)
			Me.t = t
		End Sub

		Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
			If (Me.position < (Me.t.Rows.Count - 1)) Then
				Me.position = (Me.position + 1)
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
				Return New xLicenseServer(DirectCast(Me.t.Rows(position), PhoneMonitoringBF.xLicenseServerDataSet.xLicenseServerRow))
			End Get
		End Property
	End Class

End Class

''' <summary>
''' Holds one postcode row and its set. The identifier is read-only here, and only the number can be
''' edited.
''' </summary>
Public Class xPostcodes
	Private m_DataRow As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesRow
	Private m_DataSet As PhoneMonitoringBF.xPostcodesDataSet
	
	Public Sub New(ByVal dataRow As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesRow)
		m_DataRow = dataRow
		m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.xPostcodesDataSet)
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xPostcodesDataSet()
		m_DataRow = m_DataSet.xPostcodes.NewxPostcodesRow()
	End Sub

	Public ReadOnly Property xPostcodesDataSet() As PhoneMonitoringBF.xPostcodesDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xPostcodesRow() As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesRow
		Get
			Return m_DataRow
		End Get
	End Property

	''' <summary>
	''' Loads by identifier into a new set and takes its first row. At least one row must come back,
	''' or reading row 0 fails.
	''' </summary>
	Public Sub Fill(ByVal _PostcodeID As Long)
		Dim da As PhoneMonitoringBF.IxPostcodesDataAdapter

		m_DataSet = New PhoneMonitoringBF.xPostcodesDataSet()
		da = DataAdapterFactoryProxy.Instance.GetxPostcodesDataAdapter()
		da.Fill(m_DataSet, _PostcodeID)
		m_DataRow = m_DataSet.xPostcodes(0)
	End Sub

	''' <summary>
	''' Attaches a detached row before handing the whole set to the adapter.
	''' </summary>
	Public Sub Update()
		Dim da As PhoneMonitoringBF.IxPostcodesDataAdapter
		If m_DataRow.RowState = DataRowState.Detached Then
			m_DataSet.xPostcodes.AddxPostcodesRow(m_DataRow)
		End If
		da = DataAdapterFactoryProxy.Instance.GetxPostcodesDataAdapter()
		da.Update(m_DataSet)
		' The wrapper moves to row 0 only when its own row has left the table and rows remain, so
		' after a normal insert or edit it keeps the row it had.
		If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xPostcodes.Rows.Count > 0 Then
			m_DataRow = m_DataSet.xPostcodes(0)
		End If
	End Sub

	''' <summary>
	''' A row added but never saved goes straight to Detached when deleted, so the inner check skips
	''' an Update that has nothing to save. A saved row becomes Deleted and is saved at once.
	''' </summary>
	Public Sub Delete()
		If Not m_DataRow.RowState = DataRowState.Detached Then
			m_DataRow.Delete()
			If Not m_DataRow.RowState = DataRowState.Detached Then
				Me.Update()
			End If
		End If
	End Sub

	''' <summary>
	''' Has no setter, so the identifier comes only from the loaded or saved row.
	''' </summary>
	Public ReadOnly Property PostcodeID() As Long
		Get
			Return m_DataRow.PostcodeID
		End Get
	End Property

	Public Property PostcodeNumber() As String
		Get
			Return m_DataRow.PostcodeNumber
		End Get
		Set(ByVal Value As String)
			m_DataRow.PostcodeNumber = Value
		End Set
	End Property

End Class


''' <summary>
''' Lists the typed postcode table. Unlike the two lists above, Insert places rows by index, Clear
''' walks backward, Add returns the new row's index, and CopyTo writes wrappers.
''' </summary>
Public Class xPostcodesCollection
	Implements IList, ICollection, IEnumerable
	Private m_DataTable As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesDataTable
	Private m_DataSet As PhoneMonitoringBF.xPostcodesDataSet
	
	''' <summary>
	''' Binds to the given table and the typed set that owns it, so Update, Fill and FillPage act on
	''' the caller's data.
	''' </summary>
	Public Sub New(ByVal dataTable As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesDataTable)
		m_DataTable = dataTable
		m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.xPostcodesDataSet)
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xPostcodesDataSet()
		m_DataTable = m_DataSet.xPostcodes
	End Sub

	''' <summary>
	''' Gives a wrapper over a detached row. Add or Insert makes it part of the table.
	''' </summary>
	Public Function NewxPostcodes() As xPostcodes
		Return New xPostcodes(m_DataTable.NewxPostcodesRow())
	End Function

	''' <summary>
	''' Finds by the postcode's primary key, and Nothing means no row in the loaded data has that
	''' identifier.
	''' </summary>
	Public Function FindByPostcodeID(ByVal _PostcodeID As Long) As xPostcodes
		Dim row As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesRow
		row = m_DataTable.FindByPostcodeID(_PostcodeID)
		If row Is Nothing Then
			Return Nothing
		Else
			Return New xPostcodes(row)
		End If
	End Function

	Public ReadOnly Property xPostcodesDataSet() As PhoneMonitoringBF.xPostcodesDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xPostcodesDataTable() As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesDataTable
		Get
			Return m_DataTable
		End Get
	End Property

	''' <summary>
	''' One adapter call saves all inserts, edits and deletes pending in the set.
	''' </summary>
	Public Function Update() As Integer
		Dim da As PhoneMonitoringBF.IxPostcodesDataAdapter
		da = DataAdapterFactoryProxy.Instance.GetxPostcodesDataAdapter
		Return da.Update(m_DataSet)
	End Function

	Public Function GetRecordCount() As Integer
		Dim da As PhoneMonitoringBF.IxPostcodesDataAdapter

		da = DataAdapterFactoryProxy.Instance.GetxPostcodesDataAdapter
		Return da.GetRecordCount()
	End Function

	Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
		Dim da As PhoneMonitoringBF.IxPostcodesDataAdapter

		da = DataAdapterFactoryProxy.Instance.GetxPostcodesDataAdapter
		Return da.FillPage(m_DataSet, startRow, maxRows)
	End Function

	Public Function Fill() As Integer
		Dim da As PhoneMonitoringBF.IxPostcodesDataAdapter
		da = DataAdapterFactoryProxy.Instance.GetxPostcodesDataAdapter
		Return da.Fill(m_DataSet)
	End Function

	Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
		Get
			Return Me(index)
		End Get
		Set(ByVal Value As Object)
			Me(index) = DirectCast(Value, xPostcodes)
		End Set
	End Property

	Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
		Insert(index, DirectCast(value, xPostcodes))
	End Sub

	Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
		Remove(DirectCast(value, xPostcodes))
	End Sub

	Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
		Return Contains(DirectCast(value, xPostcodes))
	End Function

	Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
		Return IndexOf(DirectCast(value, xPostcodes))
	End Function

	Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
		Return Add(DirectCast(value, xPostcodes))
	End Function

	Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
		Get
			Return False
		End Get
	End Property

	Default Public Property Item(ByVal index As Integer) As xPostcodes
		Get
			Return New xPostcodes(m_DataTable.Item(index))
		End Get
		Set(ByVal value As xPostcodes)
			m_DataTable.Item(index).ItemArray = value.xPostcodesRow.ItemArray
		End Set
	End Property

	''' <summary>
	''' Marks the row deleted, so it stays in Count and is removed from the database on Update.
	''' </summary>
	Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
		m_DataTable.Item(index).Delete()
	End Sub

	Public Sub Insert(ByVal index As Integer, ByVal value As xPostcodes)
		' The row is inserted at the given index.
		m_DataTable.Rows.InsertAt(value.xPostcodesRow, index)
	End Sub

	Public Sub Remove(ByVal value As xPostcodes)
		value.xPostcodesRow.Delete()
	End Sub

	Public Function Contains(ByVal value As xPostcodes) As Boolean
		Return (Not (Me.IndexOf(value) = -1))
	End Function

	''' <summary>
	''' Deleting a row added since the last load removes it from Rows at once. Walking from the last
	''' index down keeps the lower indices still to visit valid; with rows 0 to 2 it visits 2, then
	''' 1, then 0.
	''' </summary>
	Public Sub Clear() Implements IList.Clear
		Dim row As DataRow
		Dim i As Integer
		For i = m_DataTable.Rows.Count - 1 To 0 Step -1
			row = m_DataTable.Rows(i)
			row.Delete()
		Next
	End Sub

	''' <summary>
	''' Matches by row reference, so only the same DataRow, reached through any wrapper, gives its
	''' index.
	''' </summary>
	Public Function IndexOf(ByVal value As xPostcodes) As Integer
		Dim i As Integer
		For i = 0 To m_DataTable.Count - 1
			If m_DataTable.Item(i).Equals(value.xPostcodesRow) Then
				Return i
			End If
		Next
		Return -1
	End Function

	Public Function Add(ByVal value As xPostcodes) As Integer
		m_DataTable.AddxPostcodesRow(value.xPostcodesRow)
		' The result is the new row's index, one less than the count after adding.
		Return Count - 1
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
			Return m_DataTable.Count
		End Get
	End Property

	''' <summary>
	''' Writes a new wrapper for each row into the array, from index up to index + Count - 1. With 3
	''' rows and index 5, the array slots 5, 6 and 7 are filled.
	''' </summary>
	Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
		Dim i As Integer
		For i = 0 To m_DataTable.Count - 1
			array.SetValue(Me.Item(i), index + i)
		Next
	End Sub

	Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
		Get
			Return Me
		End Get
	End Property

	''' <summary>
	''' Each call gives an independent enumerator starting before the first row.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return New CollectionEnumerator(m_DataTable)
	End Function

	Private Class CollectionEnumerator
		Implements IEnumerator
		Private position As Integer = -1
		Private t As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesDataTable

		Public Sub New(ByVal t As PhoneMonitoringBF.xPostcodesDataSet.xPostcodesDataTable)
			Me.t = t
		End Sub

		Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
			If (Me.position < (Me.t.Rows.Count - 1)) Then
				Me.position = (Me.position + 1)
				Return True
			Else
				Return False
			End If
		End Function

		Public Sub Reset() Implements IEnumerator.Reset
			position = -1
		End Sub

		''' <summary>
		''' Builds a postcode wrapper over the current row, so edits made through it reach the
		''' table.
		''' </summary>
		Public ReadOnly Property Current() As Object Implements IEnumerator.Current
			Get
				Return New xPostcodes(DirectCast(Me.t.Rows(position), PhoneMonitoringBF.xPostcodesDataSet.xPostcodesRow))
			End Get
		End Property
	End Class

End Class

''' <summary>
''' Holds one privilege row and its set. It follows the postcode object's load, save and delete
''' rules, with an editable level and description.
''' </summary>
Public Class xPrivileges
	Private m_DataRow As PhoneMonitoringBF.xPrivilegesDataSet.xPrivilegesRow
	Private m_DataSet As PhoneMonitoringBF.xPrivilegesDataSet
	
	Public Sub New(ByVal dataRow As PhoneMonitoringBF.xPrivilegesDataSet.xPrivilegesRow)
		m_DataRow = dataRow
		m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.xPrivilegesDataSet)
	End Sub

	Public Sub New()
		m_DataSet = New PhoneMonitoringBF.xPrivilegesDataSet()
		m_DataRow = m_DataSet.xPrivileges.NewxPrivilegesRow()
	End Sub

	Public ReadOnly Property xPrivilegesDataSet() As PhoneMonitoringBF.xPrivilegesDataSet
		Get
			Return m_DataSet
		End Get
	End Property

	Public ReadOnly Property xPrivilegesRow() As PhoneMonitoringBF.xPrivilegesDataSet.xPrivilegesRow
		Get
			Return m_DataRow
		End Get
	End Property

	''' <summary>
	''' Loads by identifier into a fresh set. An identifier with no row leaves the table empty, and
	''' reading row 0 then fails.
	''' </summary>
	Public Sub Fill(ByVal _PrivilegeID As Long)
		Dim da As PhoneMonitoringBF.IxPrivilegesDataAdapter

		m_DataSet = New PhoneMonitoringBF.xPrivilegesDataSet()
		da = DataAdapterFactoryProxy.Instance.GetxPrivilegesDataAdapter()
		da.Fill(m_DataSet, _PrivilegeID)
		m_DataRow = m_DataSet.xPrivileges(0)
	End Sub

	''' <summary>
	''' Attaches a row that is not yet in the table, then saves the whole set through the adapter.
	''' </summary>
	Public Sub Update()
		Dim da As PhoneMonitoringBF.IxPrivilegesDataAdapter
		If m_DataRow.RowState = DataRowState.Detached Then
			m_DataSet.xPrivileges.AddxPrivilegesRow(m_DataRow)
		End If
		da = DataAdapterFactoryProxy.Instance.GetxPrivilegesDataAdapter()
		da.Update(m_DataSet)
		' This may re-point to row 0 only when this row has left the set and the set still has
		' rows. After a saved delete it may be empty.
		If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xPrivileges.Rows.Count > 0 Then
			m_DataRow = m_DataSet.xPrivileges(0)
		End If
	End Sub

	''' <summary>
	''' Only a saved row marked Deleted is pushed through Update. A newly added row is simply
	''' dropped from the table, because Delete detaches it.
	''' </summary>
	Public Sub Delete()
		If Not m_DataRow.RowState = DataRowState.Detached Then
			m_DataRow.Delete()
			If Not m_DataRow.RowState = DataRowState.Detached Then
				Me.Update()
			End If
		End If
	End Sub

	''' <summary>
	''' Read-only, so the identifier cannot be assigned through this object.
	''' </summary>
	Public ReadOnly Property PrivilegeID() As Long
		Get
			Return m_DataRow.PrivilegeID
		End Get
	End Property

	''' <summary>
	''' Level and description write straight to the row, and nothing is saved until Update.
	''' </summary>
	Public Property PrivilegeLevel() As Integer
		Get
			Return m_DataRow.PrivilegeLevel
		End Get
		Set(ByVal Value As Integer)
			m_DataRow.PrivilegeLevel = Value
		End Set
	End Property

	Public Property PrivilegeDescription() As String
		Get
			Return m_DataRow.PrivilegeDescription
		End Get
		Set(ByVal Value As String)
			m_DataRow.PrivilegeDescription = Value
		End Set
	End Property

End Class


End Namespace
