' Presents the xCompanies table of a vwCompaniesDataSet as a non-generic IList of vwCompanies
' wrappers and loads it through the data layer. GetRecordCount, FillPage and Fill each fetch a new
' company adapter from DataAdapterFactoryProxy.Instance, copy this collection's Filter onto it,
' then pass the five search arguments; the two fill methods also hand over the collection's
' dataset, so loaded rows land in the table the list reads. Index-based members go to the table's
' rows, and each read builds a new wrapper. Removal uses DataRow.Delete, so loaded rows remain in
' the table marked Deleted and still count.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwCompaniesCollection
        Implements IList, ICollection, IEnumerable

        ''' <summary>
        ''' The table's DataSet is cast to vwCompaniesDataSet; a table in no dataset leaves
        ''' m_DataSet as Nothing, which the fill methods then pass on.
        ''' </summary>
        Public Sub New(ByVal dataTable As vwCompaniesDataSet.xCompaniesDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(m_DataTable.DataSet, vwCompaniesDataSet)
        End Sub

        Public Sub New()
            ' With no table given, the collection starts from its own empty dataset.
            m_DataSet = New vwCompaniesDataSet
            m_DataTable = m_DataSet.xCompanies
        End Sub


        Public ReadOnly Property vwCompaniesDataSet() As vwCompaniesDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xCompaniesDataTable() As vwCompaniesDataSet.xCompaniesDataTable
            Get
                Return m_DataTable
            End Get
        End Property


        Public Function GetRecordCount( _
            ByVal strCode As String,
            ByVal strName As String,
            ByVal strCompanyType As String,
            ByVal blnIsActive As Boolean,
            ByVal blnShow As boolean) As Integer


            Dim adapter As IvwCompaniesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompaniesDataAdapter()

            ' Each call gets a new adapter, so the filter must be copied onto it every time; set
            ' Filter on the collection before counting or filling.
            adapter.Filter = m_Filter
            Return adapter.GetRecordCount( _
                strCode,
                strName,
                strCompanyType,
                blnIsActive,
                blnShow)

        End Function

        ''' <summary>
        ''' startRow and maxRows are passed unchanged; the adapter decides which rows they select
        ''' and what the result counts.
        ''' </summary>
        Public Function FillPage( _
            ByVal strCode As String,
            ByVal strName As String,
            ByVal strCompanyType As String,
            ByVal blnIsActive As Boolean,
            ByVal blnShow As boolean, _
            ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

            Dim adapter As IvwCompaniesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompaniesDataAdapter()

            adapter.Filter = m_Filter

            ' The adapter writes into m_DataSet, the same dataset whose table this list reads.
            Return adapter.FillPage(m_DataSet, strCode, strName, strCompanyType, blnIsActive, blnShow, startRow, maxRows)

        End Function

        Public Function Fill( _
            ByVal strCode As String,
            ByVal strName As String,
            ByVal strCompanyType As String,
            ByVal blnIsActive As Boolean,
            ByVal blnShow As boolean) As Integer

            Dim adapter As IvwCompaniesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompaniesDataAdapter()

            adapter.Filter = m_Filter

            Return adapter.Fill(m_DataSet, strCode, strName, strCompanyType, blnIsActive, blnShow)

        End Function

        ''' <summary>
        ''' Starts as Nothing and is copied to the adapter at the start of each count or fill, so a
        ''' change affects only later calls.
        ''' </summary>
        Private m_Filter As String
        Public Property Filter() As String
            Get
                Return m_Filter
            End Get
            Set(ByVal Value As String)
                m_Filter = Value
            End Set
        End Property

        Private m_DataTable As vwCompaniesDataSet.xCompaniesDataTable
        Private m_DataSet As vwCompaniesDataSet

        ''' <summary>
        ''' Reachable only through an IList reference; the setter's cast throws InvalidCastException
        ''' for anything but vwCompanies.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, vwCompanies)
            End Set
        End Property

        ''' <summary>
        ''' These IList members cast and forward; another type throws InvalidCastException, and
        ''' Nothing fails once the typed method reads its row.
        ''' </summary>
        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwCompanies))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwCompanies))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwCompanies))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwCompanies))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwCompanies))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Each read wraps the stored row in a new vwCompanies, so two reads of one index give
        ''' different objects over the same row.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As vwCompanies

            Get
                Return New vwCompanies(m_DataTable(index))
            End Get

            Set(ByVal Value As vwCompanies)
                ' Copies every column value, CompanyID included, into the existing row at index;
                ' the given row is not added here.
                m_DataTable(index).ItemArray = Value.xCompaniesRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' A loaded row stays at this index marked Deleted; only an added, unaccepted row
            ' actually leaves and shifts later rows down.
            m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The row is inserted at the given index.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As vwCompanies)
            ' The row must be created from this same table and not already added, since a DataRow
            ' cannot move between tables.
            m_DataTable.Rows.InsertAt(value.xCompaniesRow, index)
        End Sub

        Public Sub Remove(ByVal value As vwCompanies)
            ' Deletes the wrapper's row wherever it lives, with no check that it belongs to this
            ' table.
            value.xCompaniesRow.Delete()
        End Sub

        Public Function Contains(ByVal value As vwCompanies) As Boolean
            Return (Me.IndexOf(value) <> -1)
        End Function

        Public Sub Clear() Implements IList.Clear
            Dim i As Integer
            ' Runs backward because deleting an added row shifts later rows down; loaded rows stay
            ' marked Deleted, so Count may not change.
            For i = m_DataTable.Count - 1 To 0 Step -1
                m_DataTable(i).Delete()
            Next
        End Sub

        Public Function IndexOf(ByVal value As vwCompanies) As Integer
            Dim i As Integer
            For i = 0 To m_DataTable.Count - 1
                ' DataRow does not override Equals, so only the same row object matches; equal
                ' values in another row give -1.
                If m_DataTable(i).Equals(value.xCompaniesRow) Then
                    return i
                End If
            Next
            return -1

        End Function

        Public Function Add(ByVal value As vwCompanies) As Integer
            ' As with Insert, the row must come from this table and not already be in it.
            m_DataTable.AddxCompaniesRow(value.xCompaniesRow)
            ' Returns the index of the new row. With 3 rows before, the row lands at index 3
            ' and 3 is returned.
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
                ' Includes rows marked Deleted.
                Return m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Copies vwCompanies wrappers, not the DataRow objects.
            For i As Integer = 0 To m_DataTable.Count - 1
                ' If the array has no room for Count elements from index, SetValue throws after
                ' earlier elements were written.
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
            ' The enumerator reads the live table, not a snapshot.
            Return new CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = - 1
            Private t As vwCompaniesDataSet.xCompaniesDataTable

            Public Sub New(ByVal t As vwCompaniesDataSet.xCompaniesDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' Rows.Count is read each time; once MoveNext returns False, position stays on the
                ' last row, so Current still gives that row.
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
                    ' A new wrapper is built on each read, for rows marked Deleted too; before the
                    ' first MoveNext, position -1 makes this throw.
                    Return New vwCompanies(CType(t.Rows(position), vwCompaniesDataSet.xCompaniesRow))
                End Get
            End Property
        End Class


    End Class

End Namespace
