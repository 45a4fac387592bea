' Exposes the exact-user-name users table as a non-generic IList of vwUsersByExactUserName
' wrappers. It works over a given table or over a dataset it creates. GetRecordCount, Fill and
' FillPage each get a new adapter from DataAdapterFactoryProxy, pass it the Filter and the user
' name, and either count or load rows into the shared dataset. The list members work on the
' table's rows in place: reads wrap rows in new objects, and removals call Delete without saving.
' The nested enumerator walks the same table by index.
Option Strict On

Imports System

Namespace PhoneMonitoringBO

Public Class vwUsersByExactUserNameCollection
    Implements System.Collections.IList
    Implements System.Collections.ICollection
    Implements System.Collections.IEnumerable

#Region " Constructors "

    ''' <summary>
    ''' The dataset is read back from the table, so fills load into the dataset that owns this
    ''' table. A table with no dataset leaves m_DataSet as Nothing.
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersDataTable)
        m_DataTable = dataTable
        m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.vwUsersByExactUserNameDataSet)
    End Sub

    Public Sub New()
        ' The collection owns this dataset, and the rows that fills load into xUsers are the ones
        ' the list exposes.
        m_DataSet = New PhoneMonitoringBF.vwUsersByExactUserNameDataSet()
        m_DataTable = m_DataSet.xUsers
    End Sub

#End Region

#Region " Filter Property "

    ''' <summary>
    ''' Nothing until set. It is copied onto every adapter before a count or a fill and is not used
    ''' anywhere else in this class.
    ''' </summary>
    Private m_Filter As String
    Public Property Filter() As String
        Get
            Return Me.m_Filter
        End Get
        Set(ByVal Value As String)
            Me.m_Filter = Value
        End Set
    End Property

#End Region

#Region " DataSet Properties "

    Private m_DataSet As PhoneMonitoringBF.vwUsersByExactUserNameDataSet

    Public ReadOnly Property vwUsersByExactUserNameDataSet() As PhoneMonitoringBF.vwUsersByExactUserNameDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Private m_DataTable As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersDataTable
    Public ReadOnly Property xUsersDataTable() As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersDataTable
        Get
            Return m_DataTable
        End Get
    End Property

#End Region

#Region " GetRecordCount Method "

    ''' <summary>
    ''' Returns the adapter's count for the user name without loading anything into m_DataSet.
    ''' </summary>
    Public Function GetRecordCount(ByVal strUserName As String) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwUsersByExactUserNameDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwUsersByExactUserNameDataAdapter()
        ' The Filter property is copied onto the adapter, as for the fills.
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.GetRecordCount(strUserName)
    End Function

#End Region

#Region " Fill Method "

    ''' <summary>
    ''' Pages the load through startRow and maxRows and returns the adapter's result as it is.
    ''' </summary>
    Public Function FillPage(ByVal strUserName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwUsersByExactUserNameDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwUsersByExactUserNameDataAdapter()
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.FillPage(Me.m_DataSet, strUserName, startRow, maxRows)
    End Function

    ''' <summary>
    ''' Same flow as FillPage without paging. The loaded rows become visible through Item, Count and
    ''' enumeration, because they go into the shared dataset.
    ''' </summary>
    Public Function Fill(ByVal strUserName As String) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwUsersByExactUserNameDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwUsersByExactUserNameDataAdapter()
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.Fill(m_DataSet, strUserName)

    End Function

#End Region

#Region " IList interface "

    Default Public Property Item(ByVal index As Integer) As vwUsersByExactUserName
        Get
            ' A new wrapper is made on every read, so the same index gives distinct objects over
            ' one shared row.
            Return New vwUsersByExactUserName(Me.m_DataTable.Item(index))
        End Get

        Set(ByVal Value As vwUsersByExactUserName)
            ' Copies field values from the given wrapper's row into the existing row. The existing
            ' row keeps its place and object identity.
            m_DataTable.Item(index).ItemArray() = Value.xUsersRow.ItemArray
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' An Added row leaves the table here; a loaded row stays in it, marked Deleted, so Count
        ' may not drop.
        m_DataTable.Item(index).Delete()
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As vwUsersByExactUserName)
        ' The row is inserted at the index.
        m_DataTable.Rows.InsertAt(value.xUsersRow, index)
    End Sub

    Public Sub Remove(ByVal value As vwUsersByExactUserName)
        ' Works on the wrapper's own row without looking it up in this list.
        value.xUsersRow.Delete()
    End Sub

    Public Function Contains(ByVal value As vwUsersByExactUserName) As Boolean
        ' Relies on IndexOf, so only the same row object counts as contained.
        Return (Me.IndexOf(value) <> -1)
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim currentRow As System.Data.DataRow
        ' Select() returns an array of the current rows taken before any delete. Removing newly
        ' added rows from Rows therefore cannot disturb the loop. Rows already marked Deleted are
        ' not in that array and are skipped.
        For Each currentRow In m_DataTable.Select()
            currentRow.Delete()
        Next
    End Sub

    Public Function IndexOf(ByVal value As vwUsersByExactUserName) As Integer
        Dim index As Integer
        For index = 0 To m_DataTable.Count - 1
            ' Compares row references, since DataRow does not override Equals. Rows marked Deleted
            ' are still scanned and can be matched.
            If Me.m_DataTable(index).Equals(value.xUsersRow) Then
                Return index
            End If
        Next index

        Return -1

    End Function

    ''' <summary>
    ''' Returns the new row's index, one less than Count after the add. From 0 rows, the row lands at
    ''' index 0 and 0 is returned.
    ''' </summary>
    Public Function Add(ByVal value As vwUsersByExactUserName) As Integer
        m_DataTable.AddxUsersRow(value.xUsersRow)
        Return Me.Count - 1

    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Private IList indexer that forwards to Item. The setter's CType throws InvalidCastException
    ''' for values of any other type.
    ''' </summary>
    Private Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwUsersByExactUserName)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' Each Object-typed IList member casts and calls its typed counterpart, so a value of a
        ' wrong type fails before the table changes.
        Insert(index, CType(value, vwUsersByExactUserName))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Remove(CType(value, vwUsersByExactUserName))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Contains(CType(value, vwUsersByExactUserName))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return IndexOf(CType(value, vwUsersByExactUserName))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Add(CType(value, vwUsersByExactUserName))
    End Function

#End Region

#Region " ICollection Interface "

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            ' Includes rows marked Deleted that are still held in Rows.
            Return m_DataTable.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' The array receives a wrapper for each row.
        Dim i As Integer
        ' With 2 rows and index 5, slots 5 and 6 receive wrappers. The array must have room for
        ' Count items from index and accept this wrapper type.
        For i = 0 To m_DataTable.Count - 1
            array.SetValue(Me.Item(i), index + i)
        Next i
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Returns this collection itself; no member here locks on it.
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

#End Region

#Region " IEnumerable Interface "

    ''' <summary>
    ''' Enumerates by position over the live table. MoveNext rereads Rows.Count on each call, so
    ''' rows added mid-loop are reached and rows marked Deleted are included.
    ''' </summary>
    Private Class CollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' -1 is the start state. Current read before the first MoveNext indexes Rows(-1) and
        ''' throws.
        ''' </summary>
        Private position As Integer = -1

        Private t As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' With 3 rows, position advances to 0, 1 and 2. The fourth call returns False and
            ' leaves position at 2.
            If position < t.Rows.Count - 1 Then
                position += 1
                Return True
            End If
            Return False
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            position = -1
        End Sub

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Makes a fresh wrapper on each read of Current.
                Return New vwUsersByExactUserName(CType(t.Rows(position), PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersRow))
            End Get
        End Property

    End Class

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(Me.m_DataTable)
    End Function

#End Region

End Class

End Namespace
