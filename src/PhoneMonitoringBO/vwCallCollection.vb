' Presents the call table of a vwCallDataSet as a non-generic IList of vwCall wrappers, and loads
' that table through the data layer. GetRecordCount, FillPage and Fill each fetch a call adapter
' from DataAdapterFactoryProxy.Instance and pass the same ten filter arguments through; the two
' fill methods also hand over the collection's own dataset, so the adapter writes into the table
' this list reads. Every index-based member goes to the table's rows, and each read builds a new
' wrapper around the stored row. Removal uses DataRow.Delete, which can leave loaded rows in the
' table marked Deleted, so Count and enumeration still include them.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwCallCollection
        Implements IList, ICollection, IEnumerable

        ''' <summary>
        ''' The table's DataSet is cast to vwCallDataSet; a table in no dataset leaves m_DataSet as
        ''' Nothing, and the fill methods then pass Nothing to the adapter.
        ''' </summary>
        Public Sub New(ByVal dataTable As vwCallDataSet.vwCallDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(m_DataTable.DataSet, vwCallDataSet)
        End Sub

        Public Sub New()
            ' The collection builds its own empty dataset here, so it holds no rows until Fill or
            ' FillPage runs.
            m_DataSet = New vwCallDataSet
            m_DataTable = m_DataSet.vwCall
        End Sub


        Public ReadOnly Property vwCallDataSet() As vwCallDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property vwCallDataTable() As vwCallDataSet.vwCallDataTable
            Get
                Return m_DataTable
            End Get
        End Property


        ''' <summary>
        ''' Counting does not touch this collection's dataset, so it can run before or after any
        ''' fill without changing Count.
        ''' </summary>
        Public Function GetRecordCount( _
            ByVal dateStart As Date, _
            ByVal dateEnd As Date, _
            ByVal blnEnableDate As Boolean, _
            ByVal lngCompanyID As Long, _
            ByVal lngTradeAsID As Long, _
            ByVal lngStatusID As Long, _
            ByVal lngPriorityID As Long, _
            ByVal lngReferToID As Long, _
            ByVal lngCustomerID As Long, _
            ByVal lngEnquiryTypeID As Long) As Integer


            ' A new adapter is requested on every call; none is kept between calls.
            Dim adapter As IvwCallDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCallDataAdapter()

            Return adapter.GetRecordCount( _
                dateStart, _
               dateEnd, _
               blnEnableDate, _
               lngCompanyID, _
               lngTradeAsID, _
               lngStatusID, _
               lngPriorityID, _
               lngReferToID, _
               lngCustomerID, _
               lngEnquiryTypeID)

        End Function

        ''' <summary>
        ''' startRow and maxRows are passed through unchanged; how they pick rows and what the
        ''' returned integer counts are decided by the adapter.
        ''' </summary>
        Public Function FillPage( _
            ByVal dateStart As Date, _
            ByVal dateEnd As Date, _
            ByVal blnEnableDate As Boolean, _
            ByVal lngCompanyID As Long, _
            ByVal lngTradeAsID As Long, _
            ByVal lngStatusID As Long, _
            ByVal lngPriorityID As Long, _
            ByVal lngReferToID As Long, _
            ByVal lngCustomerID As Long, _
            ByVal lngEnquiryTypeID As Long, _
            ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

            Dim adapter As IvwCallDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCallDataAdapter()

            ' Passing m_DataSet lets the adapter write into the same table that Item, Count and
            ' the enumerator read.
            Return adapter.FillPage(m_DataSet, dateStart, dateEnd, blnEnableDate, lngCompanyID, lngTradeAsID, lngStatusID, lngPriorityID, lngReferToID, lngCustomerID, lngEnquiryTypeID, startRow, maxRows)

        End Function

        Public Function Fill( _
            ByVal dateStart As Date, _
            ByVal dateEnd As Date, _
            ByVal blnEnableDate As Boolean, _
            ByVal lngCompanyID As Long, _
            ByVal lngTradeAsID As Long, _
            ByVal lngStatusID As Long, _
            ByVal lngPriorityID As Long, _
            ByVal lngReferToID As Long, _
            ByVal lngCustomerID As Long, _
            ByVal lngEnquiryTypeID As Long) As Integer

            Dim adapter As IvwCallDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCallDataAdapter()

            Return adapter.Fill(m_DataSet, dateStart, dateEnd, blnEnableDate, lngCompanyID, lngTradeAsID, lngStatusID, lngPriorityID, lngReferToID, lngCustomerID, lngEnquiryTypeID)

        End Function




        Private m_DataTable As vwCallDataSet.vwCallDataTable
        Private m_DataSet As vwCallDataSet

        ''' <summary>
        ''' Private, so this untyped indexer is reachable only through an IList reference; the
        ''' setter's cast throws InvalidCastException for anything but a vwCall.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, vwCall)
            End Set
        End Property

        ''' <summary>
        ''' These IList members cast and forward to the typed overloads; a value of another type
        ''' throws InvalidCastException, and Nothing passes the cast and then fails when the typed
        ''' method reads its row.
        ''' </summary>
        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwCall))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwCall))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwCall))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwCall))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwCall))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The getter wraps the stored row in a new vwCall on each read, so two reads of one index
        ''' give different objects over the same row.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As vwCall

            Get
                Return New vwCall(m_DataTable(index))
            End Get

            Set(ByVal Value As vwCall)
                ' The setter copies every column value of the given wrapper's row, ID included,
                ' into the row already at index; the given row itself is not added here and stays
                ' where it was.
                m_DataTable(index).ItemArray = Value.vwCallRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' As with Remove, a loaded row stays at its position marked Deleted, so later indices
            ' shift only when an added, unaccepted row is deleted.
            m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The row must have been created from this same table and not yet added, since a DataRow
        ''' cannot be placed in another table; a wrapper from vwCall's parameterless constructor
        ''' holds a row of its own private dataset, so it fits only that dataset's table.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As vwCall)
            ' Inserts the row at index.
            m_DataTable.Rows.InsertAt(value.vwCallRow, index)
        End Sub

        Public Sub Remove(ByVal value As vwCall)
            ' The wrapper's row is deleted wherever it lives; nothing checks that it belongs to
            ' this table.
            value.vwCallRow.Delete()
        End Sub

        Public Function Contains(ByVal value As vwCall) As Boolean
            Return (Me.IndexOf(value) <> -1)
        End Function

        ''' <summary>
        ''' Loaded rows stay in the table marked Deleted, so Count is unchanged after Clear; only
        ''' added, unaccepted rows really leave.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            Dim r As DataRow
            Dim i As Integer
            ' Deleting an added row removes it and shifts later rows down, so the loop runs
            ' backward. With three new rows a forward loop would delete index 0, then index 1 (the
            ' old third row), then fail on index 2.
            For i = m_DataTable.Rows.Count - 1 To 0 Step -1
                r = m_DataTable.Rows(i)
                r.Delete()
            Next
        End Sub

        Public Function IndexOf(ByVal value As vwCall) As Integer
            Dim i As Integer
            For i = 0 To m_DataTable.Count - 1
                ' DataRow does not override Equals, so only the very same row object matches; a
                ' wrapper over another row with equal values gives -1.
                If m_DataTable(i).Equals(value.vwCallRow) Then
                    return i
                End If
            Next
            return -1

        End Function

        Public Function Add(ByVal value As vwCall) As Integer
            ' Like Insert, the row must come from this table and not already be in it.
            m_DataTable.AddvwCallRow(value.vwCallRow)
            ' Returns the row's index, one less than the count after adding: 5 rows before means
            ' index 5 and a result of 5.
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
                ' The count covers every row the table holds, including rows marked Deleted.
                Return m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' The array receives vwCall wrappers, not vwCallRow objects, so its element type must
            ' accept them.
            For i As Integer = 0 To m_DataTable.Count - 1
                ' The array needs room from index through index + Count - 1; if it is short,
                ' SetValue throws after the earlier elements were already written.
                array.SetValue(Me.Item(i), index + i)
            Next
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                ' The collection itself is returned; nothing in this class locks on it.
                Return Me
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' The enumerator keeps a reference to the live table, not a snapshot of its rows.
            Return new CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            ''' <summary>
            ''' Starting at -1 means Current before the first MoveNext indexes row -1 and throws.
            ''' </summary>
            Private position As Integer = - 1
            Private t As vwCallDataSet.vwCallDataTable

            Public Sub New(ByVal t As vwCallDataSet.vwCallDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' Rows.Count is read on every call, so rows added during enumeration are visited.
                ' With two rows position goes to 0, then 1, then MoveNext returns False and
                ' position stays at 1, so Current still gives the last row.
                If (position < t.Rows.Count - 1) Then
                    position += 1
                    Return true
                End If
                Return false
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

            Public ReadOnly Property Current() as Object Implements IEnumerator.Current
                Get
                    ' Each read of Current builds a new wrapper over the row at position; rows
                    ' marked Deleted are returned too.
                    Return New vwCall(CType(t.Rows(position), vwCallDataSet.vwCallRow))
                End Get
            End Property
        End Class


    End Class

End Namespace
