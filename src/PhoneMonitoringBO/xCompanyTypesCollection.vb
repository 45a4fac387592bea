' Lists the rows of one typed xCompanyTypes table as an IList of xCompanyTypes wrappers and passes
' fill, paging, counting and save calls to the adapter from DataAdapterFactoryProxy. The table and
' its owning dataset are shared with every wrapper handed out, so edits made through a wrapper are
' in this table and go out on the next Update. Removing marks rows Deleted, or drops rows never
' saved, and the store changes only when Update runs. The enumerator walks the table's Rows, which
' keeps rows marked Deleted.
Imports System
Imports System.Collections
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xCompanyTypesCollection
    Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable
    
    Private m_DataTable As xCompanyTypesDataSet.xCompanyTypesDataTable
    Private m_DataSet As xCompanyTypesDataSet
    
    ' Constructor
    Public Sub New(ByVal dataTable As xCompanyTypesDataSet.xCompanyTypesDataTable)
        m_DataTable = dataTable
        ' The dataset is read from the table, so Update passes the whole owning dataset to the
        ' adapter.
        m_DataSet = CType(m_DataTable.DataSet, xCompanyTypesDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xCompanyTypesDataSet()
        m_DataTable = m_DataSet.xCompanyTypes
    End Sub
    
    Public Function NewxCompanyTypes() As xCompanyTypes
        ' Makes a row from this table without adding it; Add, Insert or the wrapper's Update puts
        ' it in the table.
        Return New xCompanyTypes(m_DataTable.NewxCompanyTypesRow())
    End Function
    
    Public Function FindByCompanyTypeID(ByVal _CompanyTypeID As Long) As xCompanyTypes
        Dim t As PhoneMonitoringBF.xCompanyTypesDataSet.xCompanyTypesRow
        ' Searches loaded rows only; an id not yet filled returns Nothing, with no store query.
        t = m_DataTable.FindByCompanyTypeID(_CompanyTypeID)
        If (t Is Nothing) Then
            Return Nothing
        Else
            Return New xCompanyTypes(t)
        End If
    End Function

    Public ReadOnly Property xCompanyTypesDataSet() As PhoneMonitoringBF.xCompanyTypesDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    
    Public ReadOnly Property xCompanyTypesDataTable() As PhoneMonitoringBF.xCompanyTypesDataSet.xCompanyTypesDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    Public Function Update() As Integer
        Dim dtr As PhoneMonitoringBF.IxCompanyTypesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompanyTypesDataAdapter()
        ' Saves every pending change in the shared dataset, whichever wrapper made it, and returns
        ' the adapter's result.
        Return dtr.Update(m_DataSet)
    End Function
    
    Public Function GetRecordCount() As Integer
        Dim dtr As PhoneMonitoringBF.IxCompanyTypesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompanyTypesDataAdapter()
        ' Counts through the adapter, so the result can differ from Count after a paged fill.
        Return dtr.GetRecordCount()
    End Function
    
    Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dtr As PhoneMonitoringBF.IxCompanyTypesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompanyTypesDataAdapter()
        ' Loads a page into the same dataset; startRow and maxRows go unchanged to the adapter.
        Return dtr.FillPage(m_DataSet, startRow, maxRows)
    End Function

    Public Function Fill() As Integer
        Dim dtr As PhoneMonitoringBF.IxCompanyTypesDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompanyTypesDataAdapter()
        ' Fills the shared dataset through the adapter and returns its result.
        Return dtr.Fill(m_DataSet)
    End Function

    Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As Object)
            ' A value of another type fails this cast before the table is touched.
            Me.Item(index) = CType(Value, xCompanyTypes)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' The index is passed on to Insert, which inserts there.
        Me.Insert(index, CType(value, xCompanyTypes))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.Remove(CType(value, xCompanyTypes))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.Contains(CType(value, xCompanyTypes))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.IndexOf(CType(value, xCompanyTypes))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.Add(CType(value, xCompanyTypes))
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Default Public Property Item(ByVal index As Integer) As xCompanyTypes
        Get
            ' A fresh wrapper around the live row on every read; IndexOf still finds it because it
            ' compares rows.
            Return New xCompanyTypes(m_DataTable.Item(index))
        End Get
        Set(ByVal Value As xCompanyTypes)
            ' Overwrites all columns of the row at index, key included, with the given row's
            ' values; the given row itself is not added.
            m_DataTable.Item(index).ItemArray = Value.xCompanyTypesRow.ItemArray
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        ' A never-saved row is removed at once; a stored row stays, marked Deleted, until Update.
        m_DataTable.Item(index).Delete()
    End Sub

    ''' <summary>
    ''' InsertAt rejects a row that already belongs to a table, so use a row from NewxCompanyTypes
    ''' that has not been added.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As xCompanyTypes)
        ' The value goes in at the given index.
        m_DataTable.Rows.InsertAt(value.xCompanyTypesRow, index)
    End Sub

    Public Sub Remove(ByVal value As xCompanyTypes)
        ' Deletes the wrapper's own row through whatever table holds it.
        value.xCompanyTypesRow.Delete()
    End Sub

    Public Function Contains(ByVal value As xCompanyTypes) As Boolean
        ' Matches by row identity, not by equal values.
        Return (Me.IndexOf(value) <> (-1))
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        ' Walks Rows from the end, because deleting an Added row removes it and shifts later
        ' indexes. Rows already marked Deleted are left alone rather than deleted again.
        For i As Integer = (m_DataTable.Rows.Count - 1) To 0 Step -1
            If (m_DataTable.Rows(i).RowState <> Data.DataRowState.Deleted) Then
                m_DataTable.Rows(i).Delete()
            End If
        Next
    End Sub

    Public Function IndexOf(ByVal value As xCompanyTypes) As Integer
        For i As Integer = 0 To (m_DataTable.Count - 1)
            ' DataRow equality is by reference, so this is a linear identity scan.
            If (m_DataTable.Item(i).Equals(value.xCompanyTypesRow)) Then
                Return i
            End If
        Next
        Return (-1)
    End Function

    Public Function Add(ByVal value As xCompanyTypes) As Integer
        ' Throws if the row already belongs to a table. Returns the new row's index: with 3 rows
        ' present, the row sits at index 3 and 3 is returned.
        m_DataTable.AddxCompanyTypesRow(value.xCompanyTypesRow)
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
        ' Copies a new wrapper for each typed row.
        For i As Integer = 0 To (m_DataTable.Count - 1)
            ' Writes from slot index onward: with index 0 and 3 rows, slots 0 to 2 are filled, and
            ' SetValue throws if the array is too short.
            array.SetValue(New xCompanyTypes(m_DataTable.Item(i)), (index + i))
        Next
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The enumerator reads the live table, not a snapshot.
        Return New CollectionEnumerator(m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements System.Collections.IEnumerator

        ''' <summary>
        ''' Before the first row; Current is only usable after MoveNext has returned True.
        ''' </summary>
        Private position As Integer = (-1)
        Private t As xCompanyTypesDataSet.xCompanyTypesDataTable

        Public Sub New(ByVal t As xCompanyTypesDataSet.xCompanyTypesDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' Rows.Count is re-read each call. With 1 row, position goes from -1 to 0, and the
            ' second call returns False.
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
                ' Wraps the row at position anew on each read; rows marked Deleted are included.
                Return New xCompanyTypes(CType(t.Rows(position), PhoneMonitoringBF.xCompanyTypesDataSet.xCompanyTypesRow))
            End Get
        End Property
    End Class
End Class

End Namespace
