' Presents the users table as a non-generic IList of vwUsers wrappers over either a supplied table
' or one it creates. GetRecordCount, Fill and FillPage take a name, a description and an active
' flag, copy the Filter onto a new adapter from DataAdapterFactoryProxy, and let it count or load
' rows into the shared dataset. The list members read and change the rows in place: every read
' wraps a row in a new vwUsers, and removals only call Delete, leaving any save to other code. The
' nested enumerator walks the same table by position.
Option Strict On

Imports System

Namespace PhoneMonitoringBO

Public Class vwUsersCollection
    Implements System.Collections.IList
    Implements System.Collections.ICollection
    Implements System.Collections.IEnumerable

#Region " Constructors "

    ''' <summary>
    ''' Takes the dataset from the table, so fills land in the dataset that owns it. If the table is
    ''' in no dataset, m_DataSet is Nothing.
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwUsersDataSet.xUsersDataTable)
        m_DataTable = dataTable
        m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.vwUsersDataSet)
    End Sub

    Public Sub New()
        ' The collection's own dataset; m_DataTable is its xUsers table.
        m_DataSet = New PhoneMonitoringBF.vwUsersDataSet()
        m_DataTable = m_DataSet.xUsers
    End Sub

#End Region

#Region " Filter Property "

    ''' <summary>
    ''' Nothing by default. Its only use is being copied onto each adapter before a count or fill.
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

    Private m_DataSet As PhoneMonitoringBF.vwUsersDataSet

    Public ReadOnly Property vwUsersDataSet() As PhoneMonitoringBF.vwUsersDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Private m_DataTable As PhoneMonitoringBF.vwUsersDataSet.xUsersDataTable
    Public ReadOnly Property xUsersDataTable() As PhoneMonitoringBF.vwUsersDataSet.xUsersDataTable
        Get
            Return m_DataTable
        End Get
    End Property

#End Region

#Region " GetRecordCount Method "

    ''' <summary>
    ''' All three criteria and the Filter go to the adapter, which supplies the count; no rows are
    ''' loaded.
    ''' </summary>
    Public Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwUsersDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwUsersDataAdapter()
        ' The Filter property is copied onto the adapter, as for the fills.
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.GetRecordCount(strName, strDescription, blnIsActive)
    End Function

#End Region

#Region " Fill Method "

    ''' <summary>
    ''' Passes the three criteria plus startRow and maxRows to the adapter and returns its result
    ''' unchanged.
    ''' </summary>
    Public Function FillPage(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwUsersDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwUsersDataAdapter()
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.FillPage(Me.m_DataSet, strName, strDescription, blnIsActive, startRow, maxRows)
    End Function

    ''' <summary>
    ''' Unpaged load with the same criteria into the shared dataset, so the new rows show through
    ''' Item and Count.
    ''' </summary>
    Public Function Fill(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
        Dim DataAdapter As PhoneMonitoringBF.IvwUsersDataAdapter

        DataAdapter = DataAdapterFactoryProxy.Instance.GetvwUsersDataAdapter()
        DataAdapter.Filter = Me.m_Filter
        Return DataAdapter.Fill(m_DataSet, strName, strDescription, blnIsActive)

    End Function

#End Region

#Region " IList interface "

    Default Public Property Item(ByVal index As Integer) As vwUsers
        Get
            ' Each read wraps the same row in a new vwUsers object.
            Return New vwUsers(Me.m_DataTable.Item(index))
        End Get

        Set(ByVal Value As vwUsers)
            ' Overwrites the existing row's fields with the given wrapper's values rather than
            ' replacing the row, so its position stays the same.
            m_DataTable.Item(index).ItemArray() = Value.xUsersRow.ItemArray
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' An Added row is removed from the table immediately; a loaded row is marked Deleted and
        ' still counted.
        m_DataTable.Item(index).Delete()
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As vwUsers)
        ' The row goes to the given index.
        m_DataTable.Rows.InsertAt(value.xUsersRow, index)
    End Sub

    Public Sub Remove(ByVal value As vwUsers)
        ' Deletes the wrapper's own row directly, without finding it in this list.
        value.xUsersRow.Delete()
    End Sub

    Public Function Contains(ByVal value As vwUsers) As Boolean
        ' True only when IndexOf finds this exact row object.
        Return (Me.IndexOf(value) <> -1)
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim index As Integer
        ' Goes from the last index down because deleting an Added row shrinks Rows. An upward loop
        ' would skip the row that moved into the freed index.
        For index = m_DataTable.Count - 1 To 0 Step -1
            m_DataTable.Rows(index).Delete()
        Next
    End Sub

    Public Function IndexOf(ByVal value As vwUsers) As Integer
        Dim index As Integer
        For index = 0 To m_DataTable.Count - 1
            ' Reference match on the row, since DataRow does not override Equals. Deleted rows are
            ' scanned too.
            If Me.m_DataTable(index).Equals(value.xUsersRow) Then
                Return index
            End If
        Next index

        Return -1

    End Function

    ''' <summary>
    ''' The result is the index of the new row: with 3 rows before, the new row is at index 3 and 3
    ''' is returned.
    ''' </summary>
    Public Function Add(ByVal value As vwUsers) As Integer
        m_DataTable.AddxUsersRow(value.xUsersRow)
        ' Count includes rows marked Deleted, so the returned index still matches the row's
        ' position in Rows.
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
    ''' for any value that is not a vwUsers.
    ''' </summary>
    Private Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwUsers)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' The Object-typed IList members cast and forward, so a value of a wrong type fails before
        ' any row changes.
        Insert(index, CType(value, vwUsers))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Remove(CType(value, vwUsers))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Contains(CType(value, vwUsers))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return IndexOf(CType(value, vwUsers))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Add(CType(value, vwUsers))
    End Function

#End Region

#Region " ICollection Interface "

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            ' Counts all entries in Rows, including rows marked Deleted.
            Return m_DataTable.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Copies new wrappers over the typed rows.
        Dim i As Integer
        For i = 0 To m_DataTable.Count - 1
            ' Builds each wrapper straight from the typed row instead of through Item. With 2 rows
            ' and index 1, slots 1 and 2 are written.
            array.SetValue(New vwUsers(m_DataTable(i)), index + i)
        Next
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' The collection itself; no member of this class locks on it.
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
    ''' Walks the live table by position. Rows.Count is read on every MoveNext, so rows added during
    ''' enumeration are visited, and rows marked Deleted are returned.
    ''' </summary>
    Private Class CollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' -1 is before the first row. Reading Current there indexes Rows(-1) and throws.
        ''' </summary>
        Private position As Integer = -1

        Private t As PhoneMonitoringBF.vwUsersDataSet.xUsersDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwUsersDataSet.xUsersDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' With 1 row, the first call moves to 0 and returns True. The next returns False and
            ' leaves position at 0.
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
                ' Every read of Current makes a new wrapper.
                Return New vwUsers(CType(t.Rows(position), PhoneMonitoringBF.vwUsersDataSet.xUsersRow))
            End Get
        End Property

    End Class

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(Me.m_DataTable)
    End Function

#End Region

End Class

End Namespace
