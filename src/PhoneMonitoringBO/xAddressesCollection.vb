#Region " Imports "

Imports PhoneMonitoringBF

#End Region

Namespace PhoneMonitoringBO

    ''' <summary>
    ''' Represents a strongly typed collection of <see cref='PhoneMonitoringBO.xAddresses'/> objects.
    ''' </summary>
	Public Class xAddressesCollection
		Implements IList, ICollection, IEnumerable

#Region " Variables "

		''' <summary>
		''' Both fields point into the same typed DataSet: the table holds the rows this collection
		''' shows, and the DataSet is what Update and the Fill methods hand to the data adapter.
		''' </summary>
		Private m_DataTable As xAddressesDataSet.xAddressesDataTable
        Private m_DataSet As xAddressesDataSet

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initializes a new instance of the <see cref='PhoneMonitoringBO.xAddressesCollection'/> class with a <see cref='PhoneMonitoringBF.xAddressesDataSet.xAddressesDataTable'/>.
        ''' </summary>
        ''' <remarks>
        ''' The new collection should not be used to insert new records or to update new data.
        ''' </remarks>
        Public Sub New(ByVal dataTable As xAddressesDataSet.xAddressesDataTable)

            ' The caller's table is shared, not copied, so rows added, changed or deleted here are
            ' seen by every other holder of that table, and the reverse.
            Me.m_DataTable = dataTable
            ' The DataSet is taken from the table, so Update saves every pending change in that
            ' DataSet, including changes made outside this collection.
            Me.m_DataSet = CType(dataTable.DataSet, xAddressesDataSet)

        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref='PhoneMonitoringBO.xAddressesCollection'/> class.
        ''' </summary>
        ''' <remarks>
        ''' The new collection can be used to append new rows in the data table
        ''' </remarks>
        Public Sub New()

            ' A fresh, empty DataSet owned by this collection; nothing is in it until a Fill
            ' method runs.
            Me.m_DataSet = New xAddressesDataSet()
            Me.m_DataTable = Me.m_DataSet.xAddresses

        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Creates a new <see cref='PhoneMonitoringBO.xAddresses'/> object.
        ''' </summary>
        ''' <returns>A <see cref='PhoneMonitoringBO.xAddresses'/> object.</returns>
        Public Function NewxAddresses() As xAddresses

            ' The row takes this table's schema but stays detached. It is not counted or
            ' enumerated until it is passed to Add, and Update does not send it before then.
            Return (New xAddresses(Me.m_DataTable.NewxAddressesRow()))

        End Function

        ''' <summary>
        ''' Searches for the <see cref='PhoneMonitoringBO.xAddresses'/> object that matches the specified primary key. Nothing is returned in case the primary key is not found.
        ''' </summary>
        Public Function FindByAddressID(ByVal _AddressID As Int64) As xAddresses

            ' Searches only the rows already in memory by primary key and never queries the
            ' database, so a Fill method must run first.
            Dim row As xAddressesDataSet.xAddressesRow = Me.m_DataTable.FindByAddressID(_AddressID)

            If row Is Nothing Then
                Return Nothing
            Else
                ' A new wrapper is built on every call, so two lookups of the same key give
                ' different objects over the same row.
                Return New xAddresses(row)
            End If

        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' Gets the DataSet that contains the DataTable where the collection is stored.
        ''' </summary>
        Public ReadOnly Property xAddressesDataSet() As xAddressesDataSet
            Get
                ' Returned by reference; changes made through the DataSet act directly on this
                ' collection's rows.
                Return Me.m_DataSet
            End Get
        End Property

        ''' <summary>
        ''' Gets the DataTable where the collection is stored.
        ''' </summary>
		Public ReadOnly Property xAddressesDataTable() As xAddressesDataSet.xAddressesDataTable
			Get
				Return Me.m_DataTable
			End Get
		End Property

#End Region

#Region " Update, getCount and Fill[ByParent] "

        ''' <summary>
        ''' Updates this <see cref="PhoneMonitoringBO.xAddressesCollection"/>.
        ''' </summary>
		''' <remmarks>
		''' Updates the underlying <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
		''' and all data rows contained in it (eventually by invoking the underlying stored procedures).
		''' </remmarks>
        ''' <returns>Number of affected rows.</returns>
		Public Function Update() As Integer

			' An adapter is fetched from the factory on every call; the collection keeps none
			' between calls.
			Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
			' The whole DataSet is passed, so inserts, edits and deletions of all rows go
			' together. Rows marked deleted leave the database only here.
			Return dataAdapter.Update(Me.m_DataSet)

		End Function

        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/>.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCount() As Integer
            ' The count comes from the database and ignores rows loaded, added or deleted in
            ' memory, so it can differ from Count.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCount()

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow".
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPage(ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' startRow and maxRows reach the adapter unchanged, with no range check here. The
            ' return value is the number of rows actually loaded, so a page near the end can hold
            ' fewer than maxRows.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPage(Me.m_DataSet, startRow, maxRows)
        End Function



        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
        '''     having the "CompanyID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountByCompanyID(ByVal companyID As Int64) As Integer
            ' Counts matching rows in the database, not in this collection, so unsaved rows with
            ' this CompanyID are not included.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCountByCompanyID(companyID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow"
        ''' having the "CompanyID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageByCompanyID(ByVal companyID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' Only rows with this CompanyID are loaded, and startRow and maxRows are handled as in
            ' FillPage.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPageByCompanyID(Me.m_DataSet, companyID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB
        ''' having the "CompanyID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillByCompanyID(ByVal companyID As Int64) As Integer
            ' Loads every matching row in one call; the FillPage variant bounds how many rows come
            ' back.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillByCompanyID(Me.m_DataSet, companyID)
        End Function


        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
        '''     having the "CountryID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountByCountryID(ByVal countryID As Int64) As Integer
            ' Counts in the database only; rows held in memory play no part.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCountByCountryID(countryID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow"
        ''' having the "CountryID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageByCountryID(ByVal countryID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' Same paging rules as FillPage, restricted to rows with this CountryID.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPageByCountryID(Me.m_DataSet, countryID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB
        ''' having the "CountryID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillByCountryID(ByVal countryID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillByCountryID(Me.m_DataSet, countryID)
        End Function


        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
        '''     having the "SuburbID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountBySuburbID(ByVal suburbID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCountBySuburbID(suburbID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow"
        ''' having the "SuburbID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageBySuburbID(ByVal suburbID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' Same paging rules as FillPage, restricted to rows with this SuburbID.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPageBySuburbID(Me.m_DataSet, suburbID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB
        ''' having the "SuburbID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillBySuburbID(ByVal suburbID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillBySuburbID(Me.m_DataSet, suburbID)
        End Function


        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
        '''     having the "StateID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountByStateID(ByVal stateID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCountByStateID(stateID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow"
        ''' having the "StateID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageByStateID(ByVal stateID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' Same paging rules as FillPage, restricted to rows with this StateID.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPageByStateID(Me.m_DataSet, stateID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB
        ''' having the "StateID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillByStateID(ByVal stateID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillByStateID(Me.m_DataSet, stateID)
        End Function


        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
        '''     having the "AddressTypeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCountByAddressTypeID(addressTypeID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow"
        ''' having the "AddressTypeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageByAddressTypeID(ByVal addressTypeID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' Same paging rules as FillPage, restricted to rows with this AddressTypeID.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPageByAddressTypeID(Me.m_DataSet, addressTypeID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB
        ''' having the "AddressTypeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillByAddressTypeID(ByVal addressTypeID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillByAddressTypeID(Me.m_DataSet, addressTypeID)
        End Function


        ''' <summary>
        '''		Returns the count of <see cref="PhoneMonitoringBO.xAddresses"/> entities 
        '''		present in the <see cref="PhoneMonitoringBF.xAddressesDataSet"/> 
        '''     having the "PostcodeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remmarks>
        ''' The row count is executed against the DB for usual EntityGroups.
        ''' </remmarks>
        Public Function GetRecordCountByPostcodeID(ByVal postcodeID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.GetRecordCountByPostcodeID(postcodeID)

        End Function

        ''' <summary>
        ''' Fills a page of the current collection with up to "maxRows" 
        ''' instances of <see cref="PhoneMonitoringBO.xAddresses"/> starting from the record "startRow"
        ''' having the "PostcodeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: startRow</br>
        ''' <br>INPUT: maxRows</br>
        ''' <br>OUTPUT: the page loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillPageByPostcodeID(ByVal postcodeID As Int64, _
                                ByVal startRow As Integer, _
                                ByVal maxRows As Integer) As Integer
            ' Same paging rules as FillPage, restricted to rows with this PostcodeID.
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillPageByPostcodeID(Me.m_DataSet, postcodeID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB
        ''' having the "PostcodeID" field equal to the specified parameter.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function FillByPostcodeID(ByVal postcodeID As Int64) As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            Return dataAdapter.FillByPostcodeID(Me.m_DataSet, postcodeID)
        End Function

        ''' <summary>
        ''' Fills the current collection with all the
        ''' <see cref="PhoneMonitoringBO.xAddresses"/> instances that are available in the DB.
        ''' </summary>
        ''' <remarks>
        ''' The <see cref="PhoneMonitoringBO.xAddresses"/> instances available in the collection
        ''' are auto-cleaned.
        ''' <br>INPUT: void</br>
        ''' <br>OUTPUT: all the records loaded in the current instance of the collection</br>
        ''' The current record count is also updated and the real number of loaded
        ''' rows is returned in output.
        ''' </remarks>
        Public Function Fill() As Integer
            Dim dataAdapter As PhoneMonitoringBF.IxAddressesDataAdapter = DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter()
            ' Loads every row with no filter and no page limit.
            Return dataAdapter.Fill(Me.m_DataSet)
        End Function

#End Region

#Region " ICollection Explicit Implementation "

        ''' <summary>
        ''' Private, so the untyped indexer is reachable only through IList. A value that is not an
        ''' xAddresses fails the cast.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                ' Goes through the typed setter, which copies column values into the existing row
                ' instead of replacing it.
                Me.Item(index) = CType(Value, xAddresses)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            ' The index is passed on to Insert.
            Insert(index, CType(value, xAddresses))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, xAddresses))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, xAddresses))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, xAddresses))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, xAddresses))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As xAddresses
            Get
                ' Indexes include rows marked deleted. Reading fields through the wrapper of such
                ' a row throws until the deletion is accepted.
                Return New xAddresses(Me.m_DataTable(index))
            End Get
            Set(ByVal Value As xAddresses)
                ' Every column value, key included, is copied into the row already at this index,
                ' which is then marked as changed for the next Update. The row inside value is
                ' neither added nor altered.
                Me.m_DataTable(index).ItemArray = Value.xAddressesRow.ItemArray
            End Set
        End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt

			' The row is only marked deleted, so Count and indexes stay the same until changes are
			' accepted. A row added and never saved is removed at once.
			Me.m_DataTable(index).Delete()

		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As xAddresses)

            ' The row is inserted at the given index.
            Me.m_DataTable.Rows.InsertAt(value.xAddressesRow, index)

		End Sub

		Public Sub Remove(ByVal value As xAddresses)

			' Acts on the row held by value directly; this table is not searched first.
			value.xAddressesRow.Delete()

		End Sub

		Public Function Contains(ByVal value As xAddresses) As Boolean

			' Matching is by row identity through IndexOf, so a different object with equal values
			' is not found.
			Return (Me.IndexOf(value) <> -1)

		End Function

        Public Sub Clear() Implements IList.Clear

            ' Rows are only marked deleted here; they leave the database on the next Update.
            For Each row As DataRow In Me.m_DataTable.Select()
                row.Delete()
            Next

        End Sub

		Public Function IndexOf(ByVal value As xAddresses) As Integer

			Dim i As Integer = 0
			Do While (i < Me.m_DataTable.Count)
				' DataRow does not override Equals, so this compares references: only the very row
				' wrapped by value matches.
				If (Me.m_DataTable(i).Equals(value.xAddressesRow)) Then
					Return i
				End If
				i = (i + 1)
			Loop
			' Contains relies on -1 meaning not found.
			Return -1

		End Function

        Public Function Add(ByVal value As xAddresses) As Integer

            ' A row can belong to only one table. A row already in this table or another one is
            ' refused with an exception.
            Me.m_DataTable.AddxAddressesRow(value.xAddressesRow)
            ' Returns the index of the new row, which is the last one in the table.
            Return Count - 1

        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                ' Not synchronized. Callers that share the collection across threads must lock
                ' SyncRoot.
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                ' Includes rows marked deleted whose deletion has not yet been accepted.
                Return Me.m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo

            ' Copies xAddresses wrappers, not the typed DataRow objects, so the target array must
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

            ' The enumerator reads the live table, so changes made during a loop show up in it.
            Return New CollectionEnumerator(Me.m_DataTable)

        End Function

		Private Class CollectionEnumerator
			Implements IEnumerator

			''' <summary>
			''' Starts before the first row; Current is valid only after MoveNext returns True.
			''' </summary>
			Private position As Integer = -1
			Private t As xAddressesDataSet.xAddressesDataTable

			Public Sub New(ByVal t As xAddressesDataSet.xAddressesDataTable)
				Me.t = t
			End Sub

			Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
				' Rows.Count is read on every step, so rows appended during the loop are visited
				' too. With 3 rows, positions 0, 1 and 2 are returned, then MoveNext returns
				' False.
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
					' Each read of Current builds a new wrapper over the row at the current
					' position.
					Return New xAddresses(CType(Me.t.Rows(Me.position), xAddressesDataSet.xAddressesRow))
				End Get
			End Property

		End Class

#End Region

	End Class

End Namespace
