' Exposes the Call table of an sCallsDataSet as an IList of sCalls wrappers and fills it through
' the calls adapter from DataAdapterFactoryProxy by date range and company name. FillPage and Fill
' copy Filter onto a freshly fetched adapter before loading into the shared DataSet. Every list
' member reads and changes rows of that one table, and each indexed read or enumeration step wraps
' its row in a new sCalls. Removing items only deletes rows in memory.
Imports System.Collections
Imports System.Data
Imports Microsoft.VisualBasic
Imports PhoneMonitoringBF


Namespace PhoneMonitoringBO

	Public Class sCallsCollection
		Implements IList, ICollection, IEnumerable
		''' <summary>
		''' Copied onto the adapter by FillPage and Fill; Nothing until set.
		''' </summary>
		Private m_Filter As String


		''' <summary>
		''' Wraps an existing Call table; its DataSet must be an sCallsDataSet.
		''' </summary>
		Public Sub New( _
		 ByVal dataTable As sCallsDataSet.CallDataTable)
			m_dataTable = dataTable
			m_DataSet = CType(m_dataTable.DataSet, sCallsDataSet)
		End Sub


		Public Sub New()
			m_DataSet = New sCallsDataSet()
			m_dataTable = m_DataSet.Call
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
		''' m_dataTable elsewhere is this same field, since Visual Basic names ignore case.
		''' </summary>
		Private m_DataTable As sCallsDataSet.CallDataTable
		Private m_DataSet As sCallsDataSet

		Public ReadOnly Property sCallsDataSet() As sCallsDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

		Public ReadOnly Property CallDataTable() As sCallsDataSet.CallDataTable
			Get
				Return Me.m_dataTable
			End Get
		End Property

		''' <summary>
		''' The start date, end date and company name go to the adapter; the result sizes the pages
		''' FillPage loads.
		''' </summary>
		Public Function GetRecordCount(ByVal dtCallStartDate As Date, ByVal dtCallEndDate As Date, ByVal strCompanyName As String) As Int32
			Dim adapter As IsCallsDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetsCallsDataAdapter()
			Return adapter.GetRecordCount(dtCallStartDate, dtCallEndDate, strCompanyName)
		End Function


        ''' <summary>
        ''' Loads maxRows rows from startRow for the same criteria, e.g. 45 matching calls at
        ''' maxRows 20 need 3 pages.
        ''' </summary>
        Public Function FillPage(ByVal dtCallStartDate As Date, ByVal dtCallEndDate As Date, ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32
            Dim adapter As IsCallsDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsCallsDataAdapter()
            adapter.Filter = m_Filter
            Return adapter.FillPage(m_DataSet, dtCallStartDate, dtCallEndDate, strCompanyName, startRow, maxRows)
        End Function

        Public Function Fill(ByVal dtCallStartDate As Date, ByVal dtCallEndDate As Date, ByVal strCompanyName As String) As Int32
            Dim adapter As IsCallsDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsCallsDataAdapter()
            adapter.Filter = m_Filter

            Return adapter.Fill(m_DataSet, dtCallStartDate, dtCallEndDate, strCompanyName)
        End Function


		''' <summary>
		''' Casts and forwards to the typed members; another type fails with InvalidCastException.
		''' </summary>
		Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
			Get
				Return Me.Item(index)
			End Get
			Set(ByVal Value As Object)
				Me.Item(index) = CType(Value, sCalls)
			End Set
		End Property

		Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
			Me.Insert(index, CType(value, sCalls))
		End Sub

		Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
			Me.Remove(CType(value, sCalls))
		End Sub

		Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
			Return Me.Contains(CType(value, sCalls))
		End Function

		Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
			Return Me.IndexOf(CType(value, sCalls))
		End Function

		Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
			Return Me.Add(CType(value, sCalls))
		End Function

		Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' Get wraps afresh; Set overwrites the row at index with the value's column values rather
		''' than placing the value's row in the table.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As sCalls
			Get
				Return New sCalls(Me.m_dataTable.Item(index))
			End Get
			Set(ByVal Value As sCalls)
				Me.m_dataTable.Item(index).ItemArray = Value.CallRow.ItemArray
			End Set
		End Property

		''' <summary>
		''' A loaded row is only marked deleted and stays in Rows; a newly added one is removed.
		''' </summary>
		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
			Me.m_dataTable.Item(index).Delete()
		End Sub


		Public Sub Insert(ByVal index As Integer, ByVal value As sCalls)
			' value.CallRow must come from this table and not already be in one.
			Me.m_dataTable.Rows.InsertAt(value.CallRow, index)
		End Sub

		Public Sub Remove(ByVal value As sCalls)
			value.CallRow.Delete()
		End Sub

		Public Function Contains(ByVal value As sCalls) As Boolean
			Return Me.IndexOf(value) <> -1
		End Function

		Public Sub Clear() Implements IList.Clear
			Dim i As Integer
			' Walks from the last row down: Delete removes newly added rows from Rows, and
			' counting down keeps the indices still to visit valid; with rows 0 to 2 and row 2
			' new, removing row 2 leaves rows 1 and 0 where the loop expects them.
			For i = Me.m_dataTable.Rows.Count - 1 To 0 Step -1
				Me.m_dataTable.Rows(i).Delete()
			Next
		End Sub

		''' <summary>
		''' Identity comparison of rows; -1 when absent.
		''' </summary>
		Public Function IndexOf(ByVal value As sCalls) As Integer
			Dim i As Integer
			For i = 0 To Me.m_dataTable.Count - 1
				If Me.m_dataTable.Item(i).Equals(value.CallRow) Then
					Return i
				End If
			Next
			Return -1
		End Function


		''' <summary>
		''' Appended, so the index is Count - 1.
		''' </summary>
		Public Function Add(ByVal value As sCalls) As Integer
			Me.m_dataTable.AddCallRow(value.CallRow)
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
				Return Me.m_dataTable.Count
			End Get
		End Property

		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
			Dim i As Integer
			For i = 0 To Me.m_dataTable.Count - 1
				' Wraps each row directly; with 3 rows and index 0, slots 0 to 2 are filled.
				array.SetValue(New sCalls(Me.m_dataTable.Item(i)), index + i)
			Next
		End Sub

		Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
			Get
				Return Me
			End Get
		End Property

		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return New CollectionEnumerator(Me.m_dataTable)
		End Function

		Private Class CollectionEnumerator
			Implements IEnumerator
			Const ROWINDEX As Integer = -1
			Private position As Integer = ROWINDEX
			Private t As sCallsDataSet.CallDataTable

			Public Sub New(ByVal t As sCallsDataSet.CallDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
				' Compares with the live Rows.Count, so position goes -1, 0 and on up to Count -
				' 1, then MoveNext returns False.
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
					' A new wrapper per read of Current.
					Return New sCalls(CType(t.Rows(position), sCallsDataSet.CallRow))
				End Get
			End Property
		End Class
	End Class

End Namespace
