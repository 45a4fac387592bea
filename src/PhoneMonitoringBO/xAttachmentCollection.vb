#Region " Imports "

Imports PhoneMonitoringBF

#End Region

Namespace PhoneMonitoringBO

    ''' <summary>
    ''' Represents a strongly typed collection of <see cref='PhoneMonitoringBO.xAttachment'/> objects.
    ''' </summary>
	Public Class xAttachmentCollection
		Implements IList, ICollection, IEnumerable

#Region " Variables "

        Private m_DataTable As xAttachmentDataSet.xAttachmentDataTable
        Private m_DataSet As xAttachmentDataSet

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initializes a new instance of the <see cref='PhoneMonitoringBO.xAttachmentCollection'/> class with a <see cref='PhoneMonitoringBF.xAttachmentDataSet.xAttachmentDataTable'/>.
        ''' </summary>
        ''' <remarks>
        ''' The new collection should not be used to insert new records or to update new data.
        ''' </remarks>
        Public Sub New(ByVal dataTable As xAttachmentDataSet.xAttachmentDataTable)

            ' The caller's table is shared, not copied, so changes made here and elsewhere are
            ' visible to both.
            Me.m_DataTable = dataTable
            ' Update passes this whole DataSet, so it also saves pending changes made outside this
            ' collection.
            Me.m_DataSet = CType(dataTable.DataSet, xAttachmentDataSet)

        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref='PhoneMonitoringBO.xAttachmentCollection'/> class.
        ''' </summary>
        ''' <remarks>
        ''' The new collection can be used to append new rows in the data table
        ''' </remarks>
        Public Sub New()

            Me.m_DataSet = New xAttachmentDataSet()
            Me.m_DataTable = Me.m_DataSet.xAttachment

        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Creates a new <see cref='PhoneMonitoringBO.xAttachment'/> object.
        ''' </summary>
        ''' <returns>A <see cref='PhoneMonitoringBO.xAttachment'/> object.</returns>
        Public Function NewxAttachment() As xAttachment

            ' The row stays detached: it is not counted, enumerated or saved until it is passed to
            ' Add.
            Return (New xAttachment(Me.m_DataTable.NewxAttachmentRow()))

        End Function

        ''' <summary>
        ''' Searches for the <see cref='PhoneMonitoringBO.xAttachment'/> object that matches the specified primary key. Nothing is returned in case the primary key is not found.
        ''' </summary>
        Public Function FindByAttachmentID(ByVal _AttachmentID As Int64) As xAttachment

            ' Searches only loaded rows by primary key; the database is not queried.
            Dim row As xAttachmentDataSet.xAttachmentRow = Me.m_DataTable.FindByAttachmentID(_AttachmentID)

            If row Is Nothing Then
                Return Nothing
            Else
                Return New xAttachment(row)
            End If

        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' Gets the DataSet that contains the DataTable where the collection is stored.
        ''' </summary>
        Public ReadOnly Property xAttachmentDataSet() As xAttachmentDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        ''' <summary>
        ''' Gets the DataTable where the collection is stored.
        ''' </summary>
		Public ReadOnly Property xAttachmentDataTable() As xAttachmentDataSet.xAttachmentDataTable
			Get
				Return Me.m_DataTable
			End Get
		End Property

#End Region

#Region " Update, getCount and Fill[ByParent] "

        ''' <summary>
        ''' Updates this <see cref="PhoneMonitoringBO.xAttachmentCollection"/>.
        ''' </summary>
		''' <remmarks>
		''' Updates the underlying <see cref="PhoneMonitoringBF.xAttachmentDataSet"/> 
		''' and all data rows contained in it (eventually by invoking the underlying stored procedures).
		''' </remmarks>
        ''' <returns>Number of affected rows.</returns>
		Public Function Update() As Integer

			Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
			' The whole DataSet goes to the adapter in one call; rows marked deleted leave the
			' database only here.
			Return dataAdapter.Update(Me.m_DataSet)

		End Function

        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAttachment"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAttachmentDataSet"/>.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCount() As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
            ' Counted in the database, so it can differ from Count when rows are loaded, added or
            ' deleted in memory.
            Return dataAdapter.GetRecordCount()

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAttachment"/> starting from the record "startRow".
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAttachment"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPage(ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
            ' startRow and maxRows reach the adapter unchanged, with no check here. The returned
            ' number of loaded rows can be below maxRows on the last page.
            Return dataAdapter.FillPage(Me.m_DataSet, startRow, maxRows)
        End Function


        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAttachment"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAttachmentDataSet"/> 
        '''     having the "AttachmentTypeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
            ' Counts matching rows in the database; unsaved rows in memory are not included.
            Return dataAdapter.GetRecordCountByAttachmentTypeID(attachmentTypeID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAttachment"/> starting from the record "startRow"
        ''' having the "AttachmentTypeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAttachment"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageByAttachmentTypeID(ByVal attachmentTypeID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
            ' Same paging rules as FillPage, restricted to rows with this AttachmentTypeID.
            Return dataAdapter.FillPageByAttachmentTypeID(Me.m_DataSet, attachmentTypeID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAttachment"/> instances that are available in the DB
        ''' having the "AttachmentTypeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAttachment"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillByAttachmentTypeID(ByVal attachmentTypeID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
            ' Loads every matching row at once; FillPageByAttachmentTypeID bounds the amount.
            Return dataAdapter.FillByAttachmentTypeID(Me.m_DataSet, attachmentTypeID)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAttachment"/> instances that are available in the DB.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAttachment"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function Fill() As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter()
            ' Loads every row with no filter or page limit.
            Return dataAdapter.Fill(Me.m_DataSet)
        End Function

#End Region

#Region " ICollection Explicit Implementation "

        ''' <summary>
        ''' Private, so the untyped indexer is reachable only through IList; a value that is not an
        ''' xAttachment fails the cast.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, xAttachment)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            ' The row is inserted at the given index.
            Insert(index, CType(value, xAttachment))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, xAttachment))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, xAttachment))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, xAttachment))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, xAttachment))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As xAttachment
            Get
                ' Indexes include rows marked deleted, and reading their fields throws until the
                ' deletion is accepted.
                Return New xAttachment(Me.m_DataTable(index))
            End Get
            Set(ByVal Value As xAttachment)
                ' Copies every column, key included, into the row already at this index and marks
                ' it changed. The row inside value is not added.
                Me.m_DataTable(index).ItemArray = Value.xAttachmentRow.ItemArray
            End Set
        End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt

			' Only marks the row deleted, so Count and indexes do not change until changes are
			' accepted, unless the row was added and never saved.
			Me.m_DataTable(index).Delete()

		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As xAttachment)

            Me.m_DataTable.Rows.InsertAt(value.xAttachmentRow, index)

		End Sub

		Public Sub Remove(ByVal value As xAttachment)

			' Acts on the row held by value directly, without searching this table.
			value.xAttachmentRow.Delete()

		End Sub

		Public Function Contains(ByVal value As xAttachment) As Boolean

			' Relies on IndexOf, so only the same row object counts as contained.
			Return (Me.IndexOf(value) <> -1)

		End Function

        Public Sub Clear() Implements IList.Clear

            For i As Integer = Me.m_DataTable.Rows.Count - 1 To 0 Step -1
                ' Rows are only marked deleted; the database changes on the next Update.
                Me.m_DataTable.Rows(i).Delete()
            Next

        End Sub

		Public Function IndexOf(ByVal value As xAttachment) As Integer

			Dim i As Integer = 0
			Do While (i < Me.m_DataTable.Count)
				' DataRow does not override Equals, so this is a reference comparison.
				If (Me.m_DataTable(i).Equals(value.xAttachmentRow)) Then
					Return i
				End If
				i = (i + 1)
			Loop
			Return -1

		End Function

        Public Function Add(ByVal value As xAttachment) As Integer

            ' A row already in this or another table cannot be added again; that throws.
            Me.m_DataTable.AddxAttachmentRow(value.xAttachmentRow)
            ' Returns the new row's index, the last position in the table.
            Return Count - 1

        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                ' Not synchronized; callers sharing the collection across threads must lock
                ' SyncRoot, which is the collection itself.
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                ' Includes rows marked deleted that have not yet been accepted.
                Return Me.m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo

            ' Copies xAttachment wrappers, not the typed DataRow objects, so the target array must
            ' accept wrappers.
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

			''' <summary>
			''' Starts before the first row; Current is valid only after MoveNext returns True.
			''' </summary>
			Private position As Integer = -1
			Private t As xAttachmentDataSet.xAttachmentDataTable

			Public Sub New(ByVal t As xAttachmentDataSet.xAttachmentDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
				' Rows.Count is read on every step, so rows appended during a loop are visited.
				' With 2 rows, positions 0 and 1 are returned, then MoveNext returns False.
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
					' Each read of Current builds a new wrapper over the current row.
					Return New xAttachment(CType(Me.t.Rows(Me.position), xAttachmentDataSet.xAttachmentRow))
				End Get
			End Property

		End Class

#End Region

	End Class

End Namespace
