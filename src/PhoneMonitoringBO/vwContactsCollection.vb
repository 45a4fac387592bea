' Presents the rows of a typed contacts table as a list of vwContacts wrappers and fills the table
' through an adapter obtained from DataAdapterFactoryProxy. GetRecordCount, Fill and FillPage each
' get a new adapter, give it this collection's Filter, and search by code, first name and last
' name; Fill and FillPage load into the data set that owns the table. List members translate
' indexes and wrappers into rows of that table: reads wrap a row in a new object, and writes copy
' values or add, insert or delete the wrapped row. Both constructors make m_DataSet and
' m_DataTable refer to one set and its table, which the remaining members rely on.
Imports System
Imports System.Collections

Namespace PhoneMonitoringBO

Public Class vwContactsCollection
    Implements IList, ICollection, IEnumerable

    ''' <summary>
    ''' Held until GetRecordCount, Fill or FillPage copies it to the adapter; a change affects only
    ''' later calls.
    ''' </summary>
    Private m_Filter As String

#Region "Constructors"

    ''' <summary>
    ''' Creates a new ContactsCollection
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwContactsDataSet.xContactsDataTable)
        m_DataTable = dataTable
        ' The set comes from the table so loads go into the set that holds it; the table should
        ' belong to a vwContactsDataSet.
        m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.vwContactsDataSet)
    End Sub
    ''' <summary>
    ''' Creates a new ContactsCollection
    ''' </summary>
    Public Sub New()
        ' Without an argument the collection owns a new, empty set and works on its xContacts
        ' table.
        m_DataSet = New PhoneMonitoringBF.vwContactsDataSet
        m_DataTable = m_DataSet.xContacts
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Set/get the filter
    ''' </summary>
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property
#End Region

#Region "Public Properties"
    Private m_DataSet As PhoneMonitoringBF.vwContactsDataSet
    Private m_DataTable As PhoneMonitoringBF.vwContactsDataSet.xContactsDataTable

    Public ReadOnly Property vwContactsDataSet() As PhoneMonitoringBF.vwContactsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xContactsDataTable() As PhoneMonitoringBF.vwContactsDataSet.xContactsDataTable
        Get
            Return m_DataTable
        End Get
    End Property

#End Region

#Region "Data access methods"
    Public Function GetRecordCount(ByVal strCode As String, _
                                        ByVal strFirstName As String, _
                                        ByVal strLastName As String) As Integer

        ' A new request to the factory on each call, and no adapter is kept. This count call
        ' assigns m_Filter to the adapter, like Fill and FillPage.
        Dim da As PhoneMonitoringBF.IvwContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwContactsDataAdapter()
        da.Filter = m_Filter
        Return da.GetRecordCount(strCode, strFirstName, strLastName)
    End Function

    ''' <summary>
    ''' startRow and maxRows go to the adapter unchanged, and the adapter's FillPage result is
    ''' returned.
    ''' </summary>
    Public Function FillPage(ByVal strCode As String, _
                                 ByVal strFirstName As String, _
                                 ByVal strLastName As String, _
                                 ByVal startRow As Integer, _
                                 ByVal maxRows As Integer) As Integer

        Dim da As PhoneMonitoringBF.IvwContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwContactsDataAdapter()
        da.Filter = m_Filter
        Return da.FillPage(m_DataSet, strCode, strFirstName, strLastName, startRow, maxRows)

    End Function

    ''' <summary>
    ''' Loads without paging into the set's table, the same table this list reads.
    ''' </summary>
    Public Function Fill( _
                                 ByVal strCode As String, _
                                 ByVal strFirstName As String, _
                                 ByVal strLastName As String) As Integer

        Dim da As PhoneMonitoringBF.IvwContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwContactsDataAdapter()
        da.Filter = m_Filter
        Return da.Fill(m_DataSet, strCode, strFirstName, strLastName)

    End Function

#End Region

#Region "Inherited from IList"
    ''' <summary>
    ''' Only reachable through IList; a value that is not a vwContacts fails in the CType before any
    ''' write.
    ''' </summary>
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwContacts)
        End Set
    End Property
    Default Public Property Item(ByVal index As Integer) As vwContacts
        Get
            ' Each read returns a new wrapper around the table's row, so compare wrappers with
            ' IndexOf or Contains rather than by reference.
            Return New vwContacts(m_DataTable(index))
        End Get
        Set(ByVal Value As vwContacts)
            ' Only the values are copied; the table keeps its own row, and Value's row must match
            ' its column layout.
            m_DataTable(index).ItemArray = Value.xContactsRow.ItemArray
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Removes an added, unaccepted row at once; a loaded row stays at this index, marked
        ' Deleted, until changes are accepted.
        m_DataTable(index).Delete()
    End Sub
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwContacts))
    End Sub
    Public Sub Insert(ByVal index As Integer, ByVal value As vwContacts)
        ' Puts the wrapper's own row object into the table; an index larger than the row count
        ' appends it.
        m_DataTable.Rows.InsertAt(value.xContactsRow, index)
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwContacts))
    End Sub
    Public Sub Remove(ByVal value As vwContacts)
        ' Affects this collection only when the wrapper's row is one of this table's rows.
        value.xContactsRow.Delete()
    End Sub
    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwContacts))
    End Function
    Public Function Contains(ByVal value As vwContacts) As Boolean
        ' True when the wrapped row equals a table row, so a wrapper read from Item(4) is found at
        ' 4.
        Return Not (IndexOf(value) = -1)
    End Function
    Public Sub Clear() Implements IList.Clear
        Dim o As DataRow
        Dim i As Integer
        ' Going from the last row down keeps the unvisited indexes valid when deleting an added
        ' row removes it and shifts later rows. With 3 rows it deletes 2, 1, then 0.
        For i = m_DataTable.Rows.Count - 1 To 0 Step -1
            o = m_DataTable.Rows(i)
            o.Delete()
        Next
    End Sub
    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwContacts))
    End Function
    Public Function IndexOf(ByVal value As vwContacts) As Integer
        Dim index As Integer
        For index = 0 To m_DataTable.Count - 1
            ' Matches on the held row, not the wrapper, and returns the first index that matches.
            If m_DataTable(index).Equals(value.xContactsRow) Then
                Return index
            End If
        Next
        Return -1
    End Function
    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwContacts))
    End Function
    Public Function Add(ByVal value As vwContacts) As Integer
        m_DataTable.AddxContactsRow(value.xContactsRow)
        ' After adding to 2 rows, Count is 3 and 2 is returned, the new row's index when the typed
        ' add appends at the end.
        Return Count - 1
    End Function
    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Inherited from ICollection"
    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            ' Includes every row in the table, among them loaded rows marked Deleted and not yet
            ' accepted.
            Return m_DataTable.Count
        End Get
    End Property
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Fills the array with vwContacts wrappers, not xContactsRow objects, so its element type
        ' must accept them.
        For i As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Item(i), index + i)
        Next
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Callers lock on the collection itself when sharing it across threads; no member here
            ' locks.
            Return Me
        End Get
    End Property
#End Region
    'Create an enumerator class for our collection
    Private Class CollectionEnumerator
        Implements IEnumerator
        ''' <summary>
        ''' Starts at -1 so the first MoveNext selects row 0; Reset restores this start.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwContactsDataSet.xContactsDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwContactsDataSet.xContactsDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Reads the row count each time: with 1 row, the first call moves to 0 and returns
            ' True, and the second returns False.
            If position < t.Rows.Count - 1 Then
                position += 1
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
                ' Meaningful only after MoveNext returned True; builds a fresh wrapper over the
                ' current row each time.
                Return New vwContacts(CType(t.Rows(position), PhoneMonitoringBF.vwContactsDataSet.xContactsRow))
            End Get
        End Property

    End Class

#Region "Inherited from IEnumerable"
    Public Function GetEnumerator() As IEnumerator Implements Collections.IEnumerable.GetEnumerator
        ' Enumerates m_DataTable directly, in the same order as the indexes Item uses.
        Return New CollectionEnumerator(m_DataTable)
    End Function
#End Region

End Class

End Namespace
