' Presents the rows of a typed company-types table as a list of vwCompanyTypes wrappers, and loads
' that table through a data adapter taken from DataAdapterFactoryProxy. GetRecordCount, Fill and
' FillPage each fetch a new adapter, give it the stored Filter plus the search arguments, and Fill
' and FillPage load into the data set that owns the table. The list members map an index or a
' wrapper onto a row of that same table: reads wrap the row in a new object, and writes copy
' values into a row or add, insert or delete the wrapped row. Both constructors leave m_DataSet
' and m_DataTable pointing at one set and its table, which every other member relies on.
Imports System
Imports System.Collections

Namespace PhoneMonitoringBO

Public Class vwCompanyTypesCollection
    Implements IList, ICollection, IEnumerable

    ''' <summary>
    ''' Only stored here; it reaches the adapter when GetRecordCount, Fill or FillPage runs, so
    ''' changing it affects later loads and not rows already in the table.
    ''' </summary>
    Private m_Filter As String

#Region "Constructors"

    ''' <summary>
    ''' Creates a new CompanyTypesCollection
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwCompanyTypesDataSet.xCompanyTypesDataTable)
        ' The set is read from the table so that Fill and FillPage load into the set that holds
        ' this table; the table should belong to a vwCompanyTypesDataSet for the cast to yield it.
        m_DataTable = dataTable
        m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.vwCompanyTypesDataSet)
    End Sub
    ''' <summary>
    ''' Creates a new CompanyTypesCollection
    ''' </summary>
    Public Sub New()
        ' With no table given, the collection makes and owns an empty data set and works on its
        ' xCompanyTypes table.
        m_DataSet = New PhoneMonitoringBF.vwCompanyTypesDataSet
        m_DataTable = m_DataSet.xCompanyTypes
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
    Private m_DataSet As PhoneMonitoringBF.vwCompanyTypesDataSet
    Private m_DataTable As PhoneMonitoringBF.vwCompanyTypesDataSet.xCompanyTypesDataTable

    Public ReadOnly Property vwCompanyTypesDataSet() As PhoneMonitoringBF.vwCompanyTypesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xCompanyTypesDataTable() As PhoneMonitoringBF.vwCompanyTypesDataSet.xCompanyTypesDataTable
        Get
            Return m_DataTable
        End Get
    End Property

#End Region

#Region "Data access methods"
    Public Function GetRecordCount(ByVal strCompanyType As String, _
                                        ByVal blnShow As Boolean) As Integer

        ' The adapter is requested from the factory on each call, and the collection keeps none.
        ' The filter is assigned here, as in Fill and FillPage.
        Dim da As PhoneMonitoringBF.IvwCompanyTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyTypesDataAdapter()
        da.Filter = m_Filter
        Return da.GetRecordCount(strCompanyType, blnShow)
    End Function

    ''' <summary>
    ''' startRow and maxRows go unchanged to the adapter, which loads into m_DataSet; the return
    ''' value is whatever the adapter's FillPage returns.
    ''' </summary>
    Public Function FillPage(ByVal strCompanyType As String, _
                                 ByVal blnShow As Boolean, _
                                 ByVal startRow As Integer, _
                                 ByVal maxRows As Integer) As Integer

        Dim da As PhoneMonitoringBF.IvwCompanyTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyTypesDataAdapter()
        da.Filter = m_Filter
        Return da.FillPage(m_DataSet, strCompanyType, blnShow, startRow, maxRows)

    End Function

    ''' <summary>
    ''' Same path as FillPage without paging; rows land in the set's table, which is the one this
    ''' list reads.
    ''' </summary>
    Public Function Fill( _
                                 ByVal strCompanyType As String, _
                                 ByVal blnShow As Boolean) As Integer

        Dim da As PhoneMonitoringBF.IvwCompanyTypesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwCompanyTypesDataAdapter()
        da.Filter = m_Filter
        Return da.Fill(m_DataSet, strCompanyType, blnShow)

    End Function

#End Region

#Region "Inherited from IList"
    ''' <summary>
    ''' Private, so it is reached only through IList; a value that is not a vwCompanyTypes fails in
    ''' the CType before anything is written.
    ''' </summary>
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwCompanyTypes)
        End Set
    End Property
    Default Public Property Item(ByVal index As Integer) As vwCompanyTypes
        Get
            ' Each read builds a new wrapper around the same row, so two reads of one index give
            ' different objects; compare them with IndexOf or Contains, not by reference.
            Return New vwCompanyTypes(m_DataTable(index))
        End Get
        Set(ByVal Value As vwCompanyTypes)
            ' Copies the values across; the table keeps its own row object, and later edits to
            ' Value do not reach the table. The source row needs the same column layout.
            m_DataTable(index).ItemArray = Value.xCompanyTypesRow.ItemArray
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Delete removes a row that was added and never accepted at once; a loaded row stays in
        ' place, marked Deleted, until changes are accepted.
        m_DataTable(index).Delete()
    End Sub
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwCompanyTypes))
    End Sub
    Public Sub Insert(ByVal index As Integer, ByVal value As vwCompanyTypes)
        ' InsertAt puts the wrapped row object itself into the table; an index greater than the
        ' row count appends it at the end.
        m_DataTable.Rows.InsertAt(value.xCompanyTypesRow, index)
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwCompanyTypes))
    End Sub
    Public Sub Remove(ByVal value As vwCompanyTypes)
        ' Acts on the wrapper's own row, so it has effect here only when that row belongs to this
        ' table.
        value.xCompanyTypesRow.Delete()
    End Sub
    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwCompanyTypes))
    End Function
    Public Function Contains(ByVal value As vwCompanyTypes) As Boolean
        ' Found means the wrapped row compares equal to a row in the table, so a fresh wrapper
        ' from Item(2) is found at 2.
        Return Not (IndexOf(value) = -1)
    End Function
    Public Sub Clear() Implements IList.Clear
        Dim o As DataRow
        Dim i As Integer
        ' Runs from the last index down because deleting an added row removes it and shifts later
        ' rows; going backwards keeps the indexes still to visit valid. With 3 rows it deletes 2,
        ' 1, 0.
        For i = m_DataTable.Count - 1 To 0 Step -1
            o = m_DataTable(i)
            o.Delete()
        Next
    End Sub
    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwCompanyTypes))
    End Function
    Public Function IndexOf(ByVal value As vwCompanyTypes) As Integer
        Dim index As Integer
        For index = 0 To m_DataTable.Count - 1
            ' Matches on the row held by the wrapper, not on the wrapper object, and returns the
            ' first match.
            If m_DataTable(index).Equals(value.xCompanyTypesRow) Then
                Return index
            End If
        Next
        Return -1
    End Function
    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwCompanyTypes))
    End Function
    Public Function Add(ByVal value As vwCompanyTypes) As Integer
        m_DataTable.AddxCompanyTypesRow(value.xCompanyTypesRow)
        ' Returns the last index, e.g. 3 when a fourth row is added; this is the new row's index
        ' as long as the typed add appends at the end.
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
    ''' <summary>
    ''' Every row in the table counts, including loaded rows marked Deleted that have not been
    ''' accepted yet.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Copies vwCompanyTypes wrappers, not the typed DataRow objects, so the target array must
        ' accept vwCompanyTypes elements.
        For i As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Item(i), index + i)
        Next
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Callers that need thread safety lock on the collection itself; IsSynchronized is
            ' False, so no member locks on its own.
            Return Me
        End Get
    End Property
#End Region
    'Create an enumerator class for our collection
    Private Class CollectionEnumerator
        Implements IEnumerator
        ''' <summary>
        ''' Starts before the first row, so the first MoveNext moves to index 0; Reset returns here.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwCompanyTypesDataSet.xCompanyTypesDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwCompanyTypesDataSet.xCompanyTypesDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Reads the row count on each call. With 2 rows: -1 goes to 0 (True), 0 to 1 (True),
            ' then at 1 it returns False.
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
                ' Valid only after MoveNext has returned True; each read makes a new wrapper, as
                ' Item does.
                Return New vwCompanyTypes(CType(t.Rows(position), PhoneMonitoringBF.vwCompanyTypesDataSet.xCompanyTypesRow))
            End Get
        End Property

    End Class

#Region "Inherited from IEnumerable"
    Public Function GetEnumerator() As IEnumerator Implements Collections.IEnumerable.GetEnumerator
        ' The enumerator walks the table directly, so it sees the same rows and order as Item.
        Return New CollectionEnumerator(m_DataTable)
    End Function
#End Region

End Class

End Namespace
