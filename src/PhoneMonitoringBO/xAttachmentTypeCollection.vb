' Presents the rows of one typed xAttachmentType table as an IList of xAttachmentType wrappers,
' and routes fill, paging, counting and save calls to the adapter from DataAdapterFactoryProxy.
' The table and its owning dataset are shared state: every wrapper handed out points at a live row
' of that table, so edits made through a wrapper show up here and go out on the next Update.
' Removing only marks rows Deleted, or drops rows that were never saved, and nothing reaches the
' store until Update. The enumerator walks the table's Rows, which still holds rows marked
' Deleted.
Imports System
Imports System.Collections
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xAttachmentTypeCollection
    Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable
    
    Private m_DataTable As xAttachmentTypeDataSet.xAttachmentTypeDataTable
    Private m_DataSet As xAttachmentTypeDataSet
    
    ' Constructor
    Public Sub New(ByVal dataTable As xAttachmentTypeDataSet.xAttachmentTypeDataTable)
        m_DataTable = dataTable
        ' The dataset is taken from the table, so Update hands the whole owning dataset to the
        ' adapter.
        m_DataSet = CType(m_DataTable.DataSet, xAttachmentTypeDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xAttachmentTypeDataSet()
        m_DataTable = m_DataSet.xAttachmentType
    End Sub
    
    Public Function NewxAttachmentType() As xAttachmentType
        ' The row is created from this table but not added to it. Add or Insert puts it in the
        ' table, or the wrapper's own Update adds it and saves.
        Return New xAttachmentType(m_DataTable.NewxAttachmentTypeRow())
    End Function
    
    Public Function FindByAttachmentTypeID(ByVal _AttachmentTypeID As Long) As xAttachmentType
        Dim t As PhoneMonitoringBF.xAttachmentTypeDataSet.xAttachmentTypeRow
        ' Looks only among rows already loaded into the table. No store query is made, so an id
        ' that has not been filled returns Nothing.
        t = m_DataTable.FindByAttachmentTypeID(_AttachmentTypeID)
        If (t Is Nothing) Then
            Return Nothing
        Else
            Return New xAttachmentType(t)
        End If
    End Function

    Public ReadOnly Property xAttachmentTypeDataSet() As PhoneMonitoringBF.xAttachmentTypeDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    
    Public ReadOnly Property xAttachmentTypeDataTable() As PhoneMonitoringBF.xAttachmentTypeDataSet.xAttachmentTypeDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    Public Function Update() As Integer
        Dim dtr As PhoneMonitoringBF.IxAttachmentTypeDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxAttachmentTypeDataAdapter()
        ' Passes the whole dataset, so rows added, edited or deleted through any wrapper of this
        ' table are saved together; returns the adapter's result.
        Return dtr.Update(m_DataSet)
    End Function
    
    Public Function GetRecordCount() As Integer
        Dim dtr As PhoneMonitoringBF.IxAttachmentTypeDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxAttachmentTypeDataAdapter()
        ' Asks the adapter, not the loaded table, so the result can differ from Count, for example
        ' after FillPage has loaded only one page.
        Return dtr.GetRecordCount()
    End Function
    
    Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dtr As PhoneMonitoringBF.IxAttachmentTypeDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxAttachmentTypeDataAdapter()
        ' Loads into the same dataset; startRow and maxRows go unchanged to the adapter, and its
        ' result is returned.
        Return dtr.FillPage(m_DataSet, startRow, maxRows)
    End Function

    Public Function Fill() As Integer
        Dim dtr As PhoneMonitoringBF.IxAttachmentTypeDataAdapter
        dtr = PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxAttachmentTypeDataAdapter()
        ' Fills the shared dataset through the adapter and returns the adapter's result.
        Return dtr.Fill(m_DataSet)
    End Function

    Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As Object)
            ' A value that is not an xAttachmentType fails the cast here, before the table is
            ' touched.
            Me.Item(index) = CType(Value, xAttachmentType)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' The index is passed on to Insert, which inserts there.
        Me.Insert(index, CType(value, xAttachmentType))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.Remove(CType(value, xAttachmentType))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.Contains(CType(value, xAttachmentType))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.IndexOf(CType(value, xAttachmentType))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.Add(CType(value, xAttachmentType))
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Default Public Property Item(ByVal index As Integer) As xAttachmentType
        Get
            ' Builds a new wrapper on each read, so two reads of one index give different objects
            ' around the same row. IndexOf and Contains still match them because they compare
            ' rows.
            Return New xAttachmentType(m_DataTable.Item(index))
        End Get
        Set(ByVal Value As xAttachmentType)
            ' Copies every column of the given row, key included, into the row already at index.
            ' That row keeps its place and identity, and the given row is not added anywhere.
            m_DataTable.Item(index).ItemArray = Value.xAttachmentTypeRow.ItemArray
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        ' Deletes through the row: a never-saved row leaves the table at once, while a stored one
        ' stays, marked Deleted, until Update.
        m_DataTable.Item(index).Delete()
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As xAttachmentType)
        ' The value goes in at the given index.
        m_DataTable.Rows.InsertAt(value.xAttachmentTypeRow, index)
    End Sub

    Public Sub Remove(ByVal value As xAttachmentType)
        ' Deletes the wrapped row itself, through whatever table it belongs to.
        value.xAttachmentTypeRow.Delete()
    End Sub

    Public Function Contains(ByVal value As xAttachmentType) As Boolean
        ' True only when some row here is the very row the wrapper holds; a different row with
        ' equal values does not count.
        Return (Me.IndexOf(value) <> (-1))
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        ' Counts down because deleting an Added row removes it from the table and shifts later
        ' rows down. Stored rows stay in place, marked Deleted.
        For i As Integer = (m_DataTable.Count - 1) To 0 Step -1
            m_DataTable.Item(i).Delete()
        Next
    End Sub

    Public Function IndexOf(ByVal value As xAttachmentType) As Integer
        For i As Integer = 0 To (m_DataTable.Count - 1)
            ' DataRow equality is by reference, so this is an identity scan over every row and
            ' takes time linear in Count.
            If (m_DataTable.Item(i).Equals(value.xAttachmentTypeRow)) Then
                Return i
            End If
        Next
        Return (-1)
    End Function

    Public Function Add(ByVal value As xAttachmentType) As Integer
        ' Throws if the row already belongs to a table. Returns the new row's index: with 3 rows
        ' present, the new row sits at index 3 and 3 is returned.
        m_DataTable.AddxAttachmentTypeRow(value.xAttachmentTypeRow)
        Return (Me.Count - 1)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            ' The collection does no locking of its own; callers that share it across threads must
            ' lock SyncRoot themselves.
            Return False
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        ' Copies the same wrappers that the indexer and enumerator hand out, not the typed rows
        ' themselves.
        For i As Integer = 0 To (m_DataTable.Count - 1)
            ' Writes to index, index+1 and so on: with index 2 and 3 rows, slots 2 to 4 are
            ' filled, and SetValue throws if the array is too short.
            array.SetValue(Me.Item(i), (index + i))
        Next
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The enumerator holds the table itself, not a copy, so it sees rows added or removed
        ' while it runs.
        Return New CollectionEnumerator(m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements System.Collections.IEnumerator

        ''' <summary>
        ''' Starts before the first row; Current is valid only after MoveNext has returned True.
        ''' </summary>
        Private position As Integer = (-1)
        Private t As xAttachmentTypeDataSet.xAttachmentTypeDataTable

        Public Sub New(ByVal t As xAttachmentTypeDataSet.xAttachmentTypeDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' Rows.Count is read on every step. With 3 rows, position moves from -1 to 0, 1 and 2,
            ' and the fourth call returns False.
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
                ' Builds a new wrapper around the row at position on each read; rows marked
                ' Deleted are included.
                Return New xAttachmentType(CType(t.Rows(position), PhoneMonitoringBF.xAttachmentTypeDataSet.xAttachmentTypeRow))
            End Get
        End Property
    End Class
End Class

End Namespace
