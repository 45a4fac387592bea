' Exposes the rows of one typed xCompanies table as an IList of xCompanies wrappers. Whole, paged
' and company-type loads, record counts and saves are routed to the adapter from
' DataAdapterFactoryProxy. The collection shares its table and dataset with every wrapper it hands
' out, so edits made through any wrapper land in this table and go out on the next Update.
' Removing marks rows Deleted, or drops rows never saved, and the store changes only when Update
' runs. Indexing and enumeration walk the table's rows directly.
Imports System
Imports System.Collections
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xCompaniesCollection
    Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable
    
    Private m_DataTable As xCompaniesDataSet.xCompaniesDataTable
    Private m_DataSet As xCompaniesDataSet
    
    ' Constructor
    Public Sub New(ByVal dataTable As xCompaniesDataSet.xCompaniesDataTable)
        m_DataTable = dataTable
        ' The dataset comes from the table, so Update passes the whole owning dataset to the
        ' adapter.
        m_DataSet = CType(m_DataTable.DataSet, xCompaniesDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xCompaniesDataSet()
        m_DataTable = m_DataSet.xCompanies
    End Sub
    
    Public Function NewxCompanies() As xCompanies
        ' The row is created from this table but left out of it until Add, Insert or the wrapper's
        ' own Update puts it in.
        Return New xCompanies(m_DataTable.NewxCompaniesRow())
    End Function
    
    Public Function FindByCompanyID(ByVal _CompanyID As Long) As xCompanies
        Dim t As PhoneMonitoringBF.xCompaniesDataSet.xCompaniesRow
        ' Searches only the rows already loaded; an id that has not been filled gives Nothing,
        ' with no store query.
        t = m_DataTable.FindByCompanyID(_CompanyID)
        If (t Is Nothing) Then
            Return Nothing
        Else
            Return New xCompanies(t)
        End If
    End Function

    Public ReadOnly Property xCompaniesDataSet() As PhoneMonitoringBF.xCompaniesDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    
    Public ReadOnly Property xCompaniesDataTable() As PhoneMonitoringBF.xCompaniesDataSet.xCompaniesDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    Public Function Update() As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' Saves every pending insert, edit and delete in the shared dataset, whichever wrapper
        ' made them, and returns the adapter's result.
        Return dtr.Update(m_DataSet)
    End Function
    
    Public Function GetRecordCount() As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' Counts through the adapter rather than the loaded table, so it can differ from Count
        ' after a paged or filtered fill.
        Return dtr.GetRecordCount()
    End Function
    
    Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' The page is loaded into the same dataset; startRow and maxRows go unchanged to the
        ' adapter.
        Return dtr.FillPage(m_DataSet, startRow, maxRows)
    End Function

    Public Function GetRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' Counts through the adapter for the given companyTypeID, independent of what this
        ' collection has loaded.
        Return dtr.GetRecordCountByCompanyTypeID(companyTypeID)
    End Function
    Public Function FillPageByCompanyTypeID(ByVal companyTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' The same dataset receives the page; companyTypeID, startRow and maxRows reach the
        ' adapter unchanged.
        Return dtr.FillPageByCompanyTypeID(m_DataSet, companyTypeID, startRow, maxRows)
    End Function
    
    Public Function FillByCompanyTypeID(ByVal companyTypeID As Long) As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' Loads the rows for one companyTypeID into the shared dataset and returns the adapter's
        ' result.
        Return dtr.FillByCompanyTypeID(m_DataSet, companyTypeID)
    End Function
    
    Public Function Fill() As Integer
        Dim dtr As PhoneMonitoringBF.IxCompaniesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter()
        ' Fills the shared dataset through the adapter and returns its result.
        Return dtr.Fill(m_DataSet)
    End Function
    
    Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As Object)
            ' A value of another type fails this cast before any row changes.
            Me.Item(index) = CType(Value, xCompanies)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' The index is passed on to Insert, which inserts there.
        Me.Insert(index, CType(value, xCompanies))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.Remove(CType(value, xCompanies))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.Contains(CType(value, xCompanies))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.IndexOf(CType(value, xCompanies))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.Add(CType(value, xCompanies))
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Default Public Property Item(ByVal index As Integer) As xCompanies
        Get
            ' A new wrapper on each read, around the live row, so edits made through it change
            ' this table.
            Return New xCompanies(m_DataTable.Item(index))
        End Get
        Set(ByVal Value As xCompanies)
            ' Copies all columns of the given row, key included, into the existing row at index.
            ' The given row is not added, and the target row keeps its identity.
            m_DataTable.Item(index).ItemArray = Value.xCompaniesRow.ItemArray
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        ' A never-saved row leaves the table here; a stored one stays, marked Deleted, until
        ' Update.
        m_DataTable.Item(index).Delete()
    End Sub

    ''' <summary>
    ''' InsertAt rejects a row that already belongs to a table, so pass a row from NewxCompanies
    ''' that has not yet been added.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As xCompanies)
        ' The value goes in at the given index.
        m_DataTable.Rows.InsertAt(value.xCompaniesRow, index)
    End Sub

    Public Sub Remove(ByVal value As xCompanies)
        ' Deletes the wrapper's own row, through whichever table holds it.
        value.xCompaniesRow.Delete()
    End Sub

    Public Function Contains(ByVal value As xCompanies) As Boolean
        ' Matches by row identity, not by equal field values.
        Return (Me.IndexOf(value) <> (-1))
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        ' Select() with no filter returns a snapshot array of current rows only, so rows already
        ' marked Deleted are skipped, and deleting inside the loop cannot disturb the iteration.
        For Each dataRow As Data.DataRow In m_DataTable.Select()
            dataRow.Delete()
        Next
    End Sub

    Public Function IndexOf(ByVal value As xCompanies) As Integer
        For i As Integer = 0 To (m_DataTable.Count - 1)
            ' DataRow equality is by reference, so this is a linear identity scan.
            If (m_DataTable.Item(i).Equals(value.xCompaniesRow)) Then
                Return i
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Throws if the row already belongs to a table. Returns the new row's index: with 3 rows
    ''' present, the row lands at index 3 and 3 is returned.
    ''' </summary>
    Public Function Add(ByVal value As xCompanies) As Integer
        m_DataTable.AddxCompaniesRow(value.xCompaniesRow)
        Return (Me.Count - 1)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            ' No locking is done here; callers sharing the collection across threads must lock
            ' SyncRoot.
            Return False
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        ' Copies a new wrapper around each typed row.
        For i As Integer = 0 To (m_DataTable.Count - 1)
            ' Fills array slots from index onward: with index 1 and 2 rows, slots 1 and 2 are
            ' written, and SetValue throws if the array is too short.
            array.SetValue(New xCompanies(m_DataTable.Item(i)), (index + i))
        Next
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The enumerator reads the live table, so rows added or removed during a loop are seen.
        Return New CollectionEnumerator(m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements System.Collections.IEnumerator

        ''' <summary>
        ''' Before the first row; Current is only usable after MoveNext has returned True.
        ''' </summary>
        Private position As Integer = (-1)
        Private t As xCompaniesDataSet.xCompaniesDataTable

        Public Sub New(ByVal t As xCompaniesDataSet.xCompaniesDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' Rows.Count is re-read on each call. With 2 rows, position goes -1, 0, 1, and the
            ' third call returns False.
            If (position < (t.Rows.Count - 1)) Then
                position = (position + 1)
                Return True
            Else
                Return False
            End If
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            position = (-1)
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Each read wraps the row at position anew; rows marked Deleted are still
                ' returned.
                Return New xCompanies(CType(t.Rows(position), PhoneMonitoringBF.xCompaniesDataSet.xCompaniesRow))
            End Get
        End Property
    End Class
End Class

End Namespace
