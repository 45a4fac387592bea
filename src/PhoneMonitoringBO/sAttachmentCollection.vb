' Exposes an attachment table as an IList of sAttachment wrappers and loads it through the
' attachment adapter from DataAdapterFactoryProxy, keyed by a foreign ID. Before every adapter
' call the current Filter is copied onto a freshly fetched adapter, so Filter must be set before
' GetRecordCount, FillPage or Fill and has no effect on rows already loaded. All list members work
' on the rows of one xAttachment table, and each indexed read or enumeration step builds a new
' sAttachment over its row. List edits change rows in memory only.
Imports System.Collections
Imports System.Data
Imports Microsoft.VisualBasic
Imports PhoneMonitoringBF


Namespace PhoneMonitoringBO

	Public Class sAttachmentCollection
		Implements IList, ICollection, IEnumerable
		''' <summary>
		''' Passed to the adapter on each load or count; Nothing until set.
		''' </summary>
		Private m_Filter As String


		''' <summary>
		''' The table's DataSet must be an sAttachmentDataSet, since Fill and FillPage load into
		''' that DataSet.
		''' </summary>
		Public Sub New( _
		 ByVal dataTable As sAttachmentDataSet.xAttachmentDataTable)
			' m_dataTable and m_DataTable name the same field, declared further down, because
			' Visual Basic ignores case.
			m_dataTable = dataTable
			m_DataSet = CType(m_dataTable.DataSet, sAttachmentDataSet)
		End Sub


		Public Sub New()
			m_DataSet = New sAttachmentDataSet()
			m_dataTable = m_DataSet.xAttachment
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
		''' Declared after the constructors, yet both constructors set it.
		''' </summary>
		Private m_DataTable As sAttachmentDataSet.xAttachmentDataTable
		Private m_DataSet As sAttachmentDataSet

		Public ReadOnly Property sAttachmentDataSet() As sAttachmentDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property


		Public ReadOnly Property xAttachmentDataTable() As sAttachmentDataSet.xAttachmentDataTable
			Get
				Return Me.m_dataTable
			End Get
		End Property

		''' <summary>
		''' intForeignID and Filter reach the adapter, so this count matches FillPage and Fill.
		''' </summary>
		Public Function GetRecordCount(ByVal intForeignID As Integer) As Int32
			Dim adapter As IsAttachmentDataAdapter
			adapter = DataAdapterFactoryProxy.Instance.GetsAttachmentDataAdapter()
			adapter.Filter = m_Filter
			Return adapter.GetRecordCount( _
						   intForeignID)
		End Function


        ''' <summary>
        ''' startRow and maxRows reach the adapter unchanged with the foreign ID and Filter;
        ''' GetRecordCount with the same ID and Filter sizes the pages, e.g. 45 records at maxRows
        ''' 20 need 3 pages.
        ''' </summary>
        Public Function FillPage(ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32
            Dim adapter As IsAttachmentDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsAttachmentDataAdapter()
            adapter.Filter = m_Filter
            Return adapter.FillPage(m_dataSet, intForeignID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Loads every match for the foreign ID into the shared DataSet, the one the list reads.
        ''' </summary>
        Public Function Fill(ByVal intForeignID As Integer) As Int32
            Dim adapter As IsAttachmentDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsAttachmentDataAdapter()
            adapter.Filter = m_Filter

            Return adapter.Fill(m_DataSet, intForeignID)
        End Function


        ''' <summary>
        ''' Casts and forwards to the typed members; an object of another type fails with
        ''' InvalidCastException.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, sAttachment)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Me.Insert(index, CType(value, sAttachment))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Me.Remove(CType(value, sAttachment))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Me.Contains(CType(value, sAttachment))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return Me.IndexOf(CType(value, sAttachment))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Me.Add(CType(value, sAttachment))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Get wraps the row at index anew each time; Set copies the value's column values over the
        ''' existing row, leaving the value's own row apart from this table.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As sAttachment
            Get
                Return New sAttachment(Me.m_dataTable.Item(index))
            End Get
            Set(ByVal Value As sAttachment)
                Me.m_dataTable.Item(index).ItemArray = Value.xAttachmentRow.ItemArray
            End Set
        End Property

        ''' <summary>
        ''' Delete removes a row added since the last accept at once, but only marks a loaded row
        ''' deleted, and it stays in Rows.
        ''' </summary>
        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            Me.m_dataTable.Item(index).Delete()
        End Sub


        Public Sub Insert(ByVal index As Integer, ByVal value As sAttachment)
            ' InsertAt needs a row created by this table and not yet added to any table.
            Me.m_dataTable.Rows.InsertAt(value.xAttachmentRow, index)
        End Sub

        Public Sub Remove(ByVal value As sAttachment)
            value.xAttachmentRow.Delete()
        End Sub

        Public Function Contains(ByVal value As sAttachment) As Boolean
            ' True when IndexOf finds the wrapper's row object in this table.
            Return Me.IndexOf(value) <> -1
        End Function

        Public Sub Clear() Implements IList.Clear
            Dim curr As DataRow
            ' Select() hands back a separate array of current rows, so rows that Delete removes
            ' outright do not shift the loop, and rows already marked deleted are not deleted
            ' twice.
            For Each curr In Me.m_dataTable.Select()
                curr.Delete()
            Next
        End Sub

        ''' <summary>
        ''' Linear scan by row identity, since DataRow keeps Object.Equals; with rows A, B, C, a
        ''' wrapper of C gives 2, and -1 means absent.
        ''' </summary>
        Public Function IndexOf(ByVal value As sAttachment) As Integer
            Dim i As Integer
            For i = 0 To Me.m_dataTable.Count - 1
                If Me.m_dataTable.Item(i).Equals(value.xAttachmentRow) Then
                    Return i
                End If
            Next
            Return -1
        End Function


        ''' <summary>
        ''' The row is appended, so its index is Count - 1: a table of 4 rows returns 4 after
        ''' adding.
        ''' </summary>
        Public Function Add(ByVal value As sAttachment) As Integer
            Me.m_dataTable.AddxAttachmentRow(value.xAttachmentRow)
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

		''' <summary>
		''' Fills Count slots from index onward, e.g. index 1 with 2 rows sets slots 1 and 2; a
		''' short array makes SetValue throw.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
			Dim i As Integer
			For i = 0 To Me.Count - 1
				array.SetValue(Me.Item(i), index + i)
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
			Private t As sAttachmentDataSet.xAttachmentDataTable

			Public Sub New(ByVal t As sAttachmentDataSet.xAttachmentDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
				' Compares with the live Rows.Count each step, so position runs 0 to Count - 1 and
				' then MoveNext returns False; rows added meanwhile are included.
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
					' A new wrapper on every read of Current.
					Return New sAttachment(CType(t.Rows(position), sAttachmentDataSet.xAttachmentRow))
				End Get
			End Property
		End Class


    End Class

End Namespace
