' Exposes the xCompanies table of an sCompaniesDataSet as an IList of sCompanies wrappers and
' loads it through the companies adapter from DataAdapterFactoryProxy, selecting by code and name.
' Every adapter call fetches a new adapter and copies Filter onto it first, so counts and loads
' see whatever Filter is current at call time. List members index into the one table, wrap rows on
' each read, and change rows in memory only.
Imports System.Collections
Imports System.Data
Imports Microsoft.VisualBasic
Imports PhoneMonitoringBF


Namespace PhoneMonitoringBO

	Public Class sCompaniesCollection
		Implements IList, ICollection, IEnumerable
		''' <summary>
		''' Nothing until set; copied to the adapter on every count and load, never applied to rows
		''' already loaded.
		''' </summary>
		Private m_Filter As String


        ''' <summary>
        ''' The table's DataSet must be an sCompaniesDataSet, since Fill and FillPage load into it.
        ''' </summary>
        Public Sub New( _
         ByVal dataTable As sCompaniesDataSet.xCompaniesDataTable)
            m_dataTable = dataTable
            m_DataSet = CType(m_dataTable.DataSet, sCompaniesDataSet)
        End Sub


		Public Sub New()
            m_DataSet = New sCompaniesDataSet()
            m_dataTable = m_DataSet.xCompanies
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
        ''' m_dataTable in the code above and below is this field; Visual Basic ignores case.
        ''' </summary>
        Private m_DataTable As sCompaniesDataSet.xCompaniesDataTable
        Private m_DataSet As sCompaniesDataSet

		Public ReadOnly Property sCompaniesDataSet() As sCompaniesDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

        Public ReadOnly Property xCompaniesDataTable() As sCompaniesDataSet.xCompaniesDataTable
			Get
				Return Me.m_dataTable
			End Get
		End Property

        ''' <summary>
        ''' The code and name are passed and Filter is copied, so the count takes Filter into account.
        ''' </summary>
        Public Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Int32
            Dim adapter As IsCompaniesDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsCompaniesDataAdapter()
            adapter.Filter = m_Filter
            Return adapter.GetRecordCount(strCode, strName)
        End Function


        ''' <summary>
        ''' Passes startRow and maxRows unchanged; if GetRecordCount for the same code, name and
        ''' Filter returns 45 and maxRows is 20, three pages cover every record.
        ''' </summary>
        Public Function FillPage(ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32
            Dim adapter As IsCompaniesDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsCompaniesDataAdapter()
            adapter.Filter = m_Filter
            Return adapter.FillPage(m_DataSet, strCode, strName, startRow, maxRows)
        End Function
        ''' <summary>
        ''' Loads every match for the code and name into the DataSet the list reads.
        ''' </summary>
        Public Function Fill(ByVal strCode As String, ByVal strName As String) As Integer
            Dim adapter As IsCompaniesDataAdapter
            adapter = DataAdapterFactoryProxy.Instance.GetsCompaniesDataAdapter()
            adapter.Filter = m_Filter

            Return adapter.Fill(m_DataSet, strCode, strName)
        End Function


        ''' <summary>
        ''' Casts and forwards; other types raise InvalidCastException.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, sCompanies)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Me.Insert(index, CType(value, sCompanies))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Me.Remove(CType(value, sCompanies))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Me.Contains(CType(value, sCompanies))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return Me.IndexOf(CType(value, sCompanies))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Me.Add(CType(value, sCompanies))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Get wraps the row anew; Set copies column values into the existing row rather than
        ''' swapping rows.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As sCompanies
            Get
                Return New sCompanies(Me.m_dataTable.Item(index))
            End Get
            Set(ByVal Value As sCompanies)
                Me.m_dataTable.Item(index).ItemArray = Value.xCompaniesRow.ItemArray
            End Set
        End Property

		''' <summary>
		''' Delete drops a new row from Rows at once but only marks a loaded row, which stays in
		''' Rows.
		''' </summary>
		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
			Me.m_dataTable.Item(index).Delete()
		End Sub


        Public Sub Insert(ByVal index As Integer, ByVal value As sCompanies)
			' Needs a row created by this table and not yet added.
			Me.m_dataTable.Rows.InsertAt(value.xCompaniesRow, index)
		End Sub

        Public Sub Remove(ByVal value As sCompanies)
            value.xCompaniesRow.Delete()
		End Sub

        Public Function Contains(ByVal value As sCompanies) As Boolean
			' True only if this table holds the wrapper's very row object.
			Return Me.IndexOf(value) <> -1
		End Function

		Public Sub Clear() Implements IList.Clear
			Dim curr As DataRow
			Dim i As Integer
			' Counting down keeps the pending indices valid when Delete removes a newly added row
			' from Rows; with rows 0 to 2, deleting row 2 first leaves rows 0 and 1 at their
			' places.
			For i = Me.m_dataTable.Rows.Count - 1 To 0 Step -1
				curr = Me.m_dataTable.Rows(i)
				curr.Delete()
			Next
		End Sub

        ''' <summary>
        ''' Linear identity scan; -1 if absent.
        ''' </summary>
        Public Function IndexOf(ByVal value As sCompanies) As Integer
			Dim i As Integer
			For i = 0 To Me.m_dataTable.Count - 1
                If Me.m_dataTable.Item(i).Equals(value.xCompaniesRow) Then
                    Return i
                End If
			Next
			Return -1
		End Function


        ''' <summary>
        ''' Appended at the end, so Count - 1 is its index.
        ''' </summary>
        Public Function Add(ByVal value As sCompanies) As Integer
            Me.m_dataTable.AddxCompaniesRow(value.xCompaniesRow)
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
		''' Fills Count slots from index on; a short array makes SetValue throw.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
			Dim i As Integer
			For i = 0 To Me.Count - 1
				array.SetValue(Me.Item(i), index + i)
			Next
		End Sub

		''' <summary>
		''' The collection itself; IsSynchronized is False, so callers lock on it themselves.
		''' </summary>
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
            Private t As sCompaniesDataSet.xCompaniesDataTable

            Public Sub New(ByVal t As sCompaniesDataSet.xCompaniesDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
				' Uses the live Rows.Count, so rows added during enumeration are reached.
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
                    ' A new sCompanies per read of Current.
                    Return New sCompanies(CType(t.Rows(position), sCompaniesDataSet.xCompaniesRow))
				End Get
			End Property
		End Class
	End Class

End Namespace
