#Region " Imports "

Imports PhoneMonitoringBF

#End Region

Namespace PhoneMonitoringBO

    ''' <summary>
    ''' Represents a strongly typed collection of <see cref='PhoneMonitoringBO.xAddressTypes'/> objects.
    ''' </summary>
	Public Class xAddressTypesCollection
		Implements IList, ICollection, IEnumerable

#Region " Variables "

		Private m_DataTable As xAddressTypesDataSet.xAddressTypesDataTable
        Private m_DataSet As xAddressTypesDataSet

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initializes a new instance of the <see cref='PhoneMonitoringBO.xAddressTypesCollection'/> class with a <see cref='PhoneMonitoringBF.xAddressTypesDataSet.xAddressTypesDataTable'/>.
        ''' </summary>
        ''' <remarks>
        ''' The new collection should not be used to insert new records or to update new data.
        ''' </remarks>
        Public Sub New(ByVal dataTable As xAddressTypesDataSet.xAddressTypesDataTable)

            ' The caller's table is shared, not copied, so changes here and elsewhere are seen by
            ' both sides.
            Me.m_DataTable = dataTable
            ' Update later passes this whole DataSet, so it saves pending changes made outside
            ' this collection too.
            Me.m_DataSet = CType(dataTable.DataSet, xAddressTypesDataSet)

        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref='PhoneMonitoringBO.xAddressTypesCollection'/> class.
        ''' </summary>
        ''' <remarks>
        ''' The new collection can be used to append new rows in the data table
        ''' </remarks>
        Public Sub New()

            Me.m_DataSet = New xAddressTypesDataSet()
            Me.m_DataTable = Me.m_DataSet.xAddressTypes

        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Creates a new <see cref='PhoneMonitoringBO.xAddressTypes'/> object.
        ''' </summary>
        ''' <returns>A <see cref='PhoneMonitoringBO.xAddressTypes'/> object.</returns>
        Public Function NewxAddressTypes() As xAddressTypes

            ' The row stays detached and uncounted until it is passed to Add.
            Return (New xAddressTypes(Me.m_DataTable.NewxAddressTypesRow()))

        End Function

        ''' <summary>
        ''' Searches for the <see cref='PhoneMonitoringBO.xAddressTypes'/> object that matches the specified primary key. Nothing is returned in case the primary key is not found.
        ''' </summary>
        Public Function FindByAddressTypeID(ByVal _AddressTypeID As Int64) As xAddressTypes

            ' Looks only at rows already in memory; the database is not queried.
            Dim row As xAddressTypesDataSet.xAddressTypesRow = Me.m_DataTable.FindByAddressTypeID(_AddressTypeID)

            If row Is Nothing Then
                Return Nothing
            Else
                Return New xAddressTypes(row)
            End If

        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' Gets the DataSet that contains the DataTable where the collection is stored.
        ''' </summary>
        Public ReadOnly Property xAddressTypesDataSet() As xAddressTypesDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        ''' <summary>
        ''' Gets the DataTable where the collection is stored.
        ''' </summary>
		Public ReadOnly Property xAddressTypesDataTable() As xAddressTypesDataSet.xAddressTypesDataTable
			Get
				Return Me.m_DataTable
			End Get
		End Property

#End Region

#Region " Update, getCount and Fill[ByParent] "

        ''' <summary>
        ''' Updates this <see cref="PhoneMonitoringBO.xAddressTypesCollection"/>.
        ''' </summary>
		''' <remmarks>
		''' Updates the underlying <see cref="PhoneMonitoringBF.xAddressTypesDataSet"/> 
		''' and all data rows contained in it (eventually by invoking the underlying stored procedures).
		''' </remmarks>
        ''' <returns>Number of affected rows.</returns>
		Public Function Update() As Integer

			Dim dataAdapter As PhoneMonitoringBF.IxAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressTypesDataAdapter()
			' The whole DataSet goes to the adapter, so all inserts, edits and deletions are sent
			' together.
			Return dataAdapter.Update(Me.m_DataSet)

		End Function

        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddressTypes"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressTypesDataSet"/>.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCount() As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressTypesDataAdapter()
            ' Counted in the database; rows held or changed in memory are not reflected.
            Return dataAdapter.GetRecordCount()

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddressTypes"/> starting from the record "startRow".
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddressTypes"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPage(ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressTypesDataAdapter()
            ' startRow and maxRows are passed on unchanged. The return value is the number
            ' actually loaded, which can be below maxRows.
            Return dataAdapter.FillPage(Me.m_DataSet, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddressTypes"/> instances that are available in the DB.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddressTypes"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function Fill() As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressTypesDataAdapter()
            Return dataAdapter.Fill(Me.m_DataSet)
        End Function

#End Region

#Region " ICollection Explicit Implementation "

        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, xAddressTypes)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            ' The row is inserted at the given index.
            Insert(index, CType(value, xAddressTypes))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, xAddressTypes))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, xAddressTypes))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, xAddressTypes))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, xAddressTypes))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As xAddressTypes
            Get
                ' Indexes include rows marked deleted, and reading their fields throws until the
                ' deletion is accepted.
                Return New xAddressTypes(Me.m_DataTable(index))
            End Get
            Set(ByVal Value As xAddressTypes)
                ' Copies all column values, key included, into the existing row; the row inside
                ' value is not added.
                Me.m_DataTable(index).ItemArray = Value.xAddressTypesRow.ItemArray
            End Set
        End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt

			' Only marks the row deleted. It stays counted until changes are accepted, unless it
			' was added and never saved.
			Me.m_DataTable(index).Delete()

		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As xAddressTypes)

            Me.m_DataTable.Rows.InsertAt(value.xAddressTypesRow, index)

		End Sub

		Public Sub Remove(ByVal value As xAddressTypes)

			value.xAddressTypesRow.Delete()

		End Sub

		Public Function Contains(ByVal value As xAddressTypes) As Boolean

			Return (Me.IndexOf(value) <> -1)

		End Function

        Public Sub Clear() Implements IList.Clear

            ' Rows are only marked deleted; the database changes on the next Update.
            For i As Integer = Me.m_DataTable.Count - 1 To 0 Step -1
                Me.m_DataTable(i).Delete()
            Next

        End Sub

		Public Function IndexOf(ByVal value As xAddressTypes) As Integer

			Dim i As Integer = 0
			Do While (i < Me.m_DataTable.Count)
				' DataRow equality is by reference, so only the exact wrapped row matches.
				If (Me.m_DataTable(i).Equals(value.xAddressTypesRow)) Then
					Return i
				End If
				i = (i + 1)
			Loop
			Return -1

		End Function

        Public Function Add(ByVal value As xAddressTypes) As Integer

            ' A row already in a table cannot be added again; that throws.
            Me.m_DataTable.AddxAddressTypesRow(value.xAddressTypesRow)
            ' The new row's index: the first add to an empty collection returns 0.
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
                Return Me.m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo

            ' Copies xAddressTypes wrappers, one per row.
            For i As Integer = 0 To Me.m_DataTable.Count - 1
                array.SetValue(Me.Item(i), index + i)
            Next

        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator

            Return New CollectionEnumerator(Me.m_DataTable)

        End Function

		Private Class CollectionEnumerator
			Implements IEnumerator

			Private position As Integer = -1
			Private t As xAddressTypesDataSet.xAddressTypesDataTable

			Public Sub New(ByVal t As xAddressTypesDataSet.xAddressTypesDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
				' Rows.Count is read on each step, so rows appended during a loop are visited.
				If (Me.position < (Me.t.Rows.Count - 1)) Then
					Me.position = (Me.position + 1)
					Return True
				End If
				Return False
			End Function

			Public Sub Reset() Implements System.Collections.IEnumerator.Reset
				Me.position = -1
			End Sub

			Public ReadOnly Property Current() As Object Implements IEnumerator.Current
				Get
					' A new wrapper is built on every read of Current.
					Return New xAddressTypes(CType(Me.t.Rows(Me.position), xAddressTypesDataSet.xAddressTypesRow))
				End Get
			End Property

		End Class

#End Region

	End Class

End Namespace
