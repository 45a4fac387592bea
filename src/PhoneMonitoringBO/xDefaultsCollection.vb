' Presents the rows of a typed xDefaults table as an IList of xDefaults wrappers, and loads and
' saves that table through an adapter obtained from DataAdapterFactoryProxy.Instance. The
' collection holds no rows of its own: every list operation reads or changes m_DataTable, which
' lives inside m_DataSet. So rows loaded by Fill or FillPage show up in the list, and changes made
' through the list are what Update hands to the adapter. Removals mark loaded rows Deleted until
' Update. Rows added since the last load are dropped from the table at once.
Imports System.Data
Imports System.Collections
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBO

    '''<summary>
    ''' Collection class for xDefaults
    '''</summary>
    Public Class xDefaultsCollection

        Implements IList

#Region "Fields & Properties"
        ''' <summary>
        ''' The table is always the xDefaults table inside m_DataSet, so the two fields describe the
        ''' same data and change only in the constructors.
        ''' </summary>
        Private m_DataTable As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsDataTable
        Private m_DataSet As PhoneMonitoringBF.xDefaultsDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' The given table is used in place, not copied; its DataSet must be an xDefaultsDataSet or
        ''' CType throws InvalidCastException.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsDataTable)

            Me.m_DataTable = dataTable
            Me.m_DataSet = CType(Me.m_DataTable.DataSet, PhoneMonitoringBF.xDefaultsDataSet)

        End Sub

        ''' <summary>
        ''' Starts with a new, empty DataSet, so Count is 0 until Fill, FillPage or Add puts rows
        ''' in.
        ''' </summary>
        Public Sub New()
            Me.m_DataSet = New PhoneMonitoringBF.xDefaultsDataSet
            Me.m_DataTable = Me.m_DataSet.xDefaults

        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' The new row belongs to this table's schema but stays detached, so it is neither counted
        ''' nor saved until Add or Insert.
        ''' </summary>
        Public Function NewxDefaults() As xDefaults
            Return New xDefaults(Me.m_DataTable.NewxDefaultsRow)
        End Function

        ''' <summary>
        ''' Looks the key up only among rows already in memory; a key not loaded yet gives Nothing
        ''' rather than an exception.
        ''' </summary>
        Public Function FindByDefaultID(ByVal _DefaultID As Long) As xDefaults
            Dim dr As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsRow
            dr = Me.m_DataTable.FindByDefaultID(_DefaultID)
            If dr Is Nothing Then
                Return Nothing
            Else
                Return New xDefaults(dr)
            End If
        End Function

#End Region

#Region "Properties"
        Public ReadOnly Property xDefaultsDataSet() As PhoneMonitoringBF.xDefaultsDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        Public ReadOnly Property xDefaultsDataTable() As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsDataTable
            Get
                Return Me.m_DataTable
            End Get
        End Property
#End Region

#Region "Database Access Method"
        ''' <summary>
        ''' A fresh adapter is fetched on every call, and the whole DataSet is passed to it,
        ''' including rows marked deleted by Remove, RemoveAt or Clear.
        ''' </summary>
        Public Function Update() As Integer
            Dim da As PhoneMonitoringBF.IxDefaultsDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDefaultsDataAdapter()
            Update = da.Update(Me.m_DataSet)
        End Function

        Public Function GetRecordCount() As Integer
            Dim da As PhoneMonitoringBF.IxDefaultsDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDefaultsDataAdapter()
            GetRecordCount = da.GetRecordCount()
        End Function

        ''' <summary>
        ''' startRow and maxRows go to the adapter unchanged; whatever it loads lands in m_DataSet
        ''' and so in this list.
        ''' </summary>
        Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IxDefaultsDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDefaultsDataAdapter()
            FillPage = da.FillPage(Me.m_DataSet, startRow, maxRows)
        End Function

        Public Function Fill() As Integer
            Dim da As PhoneMonitoringBF.IxDefaultsDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDefaultsDataAdapter()
            Fill = da.Fill(Me.m_DataSet)
        End Function
#End Region

#Region "Implements IList"
        ' Implements IList
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, xDefaults)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Me.Insert(index, CType(value, xDefaults))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            Me.Remove(CType(value, xDefaults))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Me.Contains(CType(value, xDefaults))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return Me.IndexOf(CType(value, xDefaults))
        End Function

        ''' <summary>
        ''' Add returns the new Count, so one is taken off to give IList callers the index: with 3
        ''' rows, Add returns 4 and this returns 3.
        ''' </summary>
        Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return Me.Add(CType(value, xDefaults)) - 1
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The getter builds a fresh wrapper on each read, so two reads of the same index give
        ''' different objects sharing one row.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As xDefaults
            Get
                Return New xDefaults(Me.m_DataTable(index))
            End Get
            Set(ByVal Value As xDefaults)
                ' Copies every column value of the given wrapper's row, key included, into the row
                ' already at index; the given row itself is not placed in the table.
                Me.m_DataTable(index).ItemArray = Value.xDefaultsRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            ' The index counts rows still held as Deleted. A loaded row is only marked Deleted and
            ' keeps its index until Update; a row added since loading is removed outright, so
            ' later indexes shift down by one.
            Me.m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The value is inserted at the given index.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As xDefaults)
            ' The row must be a detached row made by this table, as from NewxDefaults; an index
            ' past the end appends it.
            Me.m_DataTable.Rows.InsertAt(value.xDefaultsRow, index)
        End Sub

        Public Sub Remove(ByVal value As xDefaults)
            Dim dr As DataRow
            dr = value.xDefaultsRow
            ' Removal goes through the row itself, with no search of this table.
            dr.Delete()
        End Sub

        Public Function Contains(ByVal value As xDefaults) As Boolean
            Return Not (Me.IndexOf(value) = -1)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            Dim ie As IEnumerator
            ' Select() returns a separate array of the current rows, so Delete taking Added rows
            ' out of the table cannot disturb the loop; rows already marked deleted are not in
            ' that array.
            ie = Me.m_DataTable.Select().GetEnumerator()
            Dim dr As DataRow
            While ie.MoveNext()
                dr = CType(ie.Current, DataRow)
                dr.Delete()
            End While

            If TypeOf (ie) Is IDisposable Then
                DirectCast(ie, IDisposable).Dispose()
            End If
        End Sub

        Public Function IndexOf(ByVal value As xDefaults) As Integer
            Dim idx As Integer
            ' A linear scan by reference: DataRow does not override Equals, so only the very same
            ' row object matches, not one with equal values.
            For idx = 0 To Me.m_DataTable.Count - 1
                If Me.m_DataTable.Item(idx).Equals(value.xDefaultsRow) Then
                    Return idx
                End If
            Next
            Return -1
        End Function

        Public Function Add(ByVal value As xDefaults) As Integer
            Me.m_DataTable.AddxDefaultsRow(value.xDefaultsRow)
            ' Returns the Count after the add, one more than the new row's index; IList_Add relies
            ' on this.
            Return (Me.Count)
        End Function

#End Region

#Region "Implements ICollection"

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Counts rows marked deleted but not yet saved, since the table keeps them until Update.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return Me.m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies xDefaults wrappers, not DataRow objects, so the target array must accept xDefaults.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Dim idx As Integer
            For idx = 0 To Me.m_DataTable.Count - 1
                ' A slot must exist for each row, so the array needs at least index + Count
                ' elements or SetValue throws.
                array.SetValue(Me.Item(idx), index + idx)
            Next
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                ' The collection itself serves as the lock object; it takes no lock of its own.
                Return Me
            End Get
        End Property
#End Region

#Region "Implements IEnumerator"
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return New CollectionEnumerator(Me.m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator
            ''' <summary>
            ''' Starts before the first row, so Current is only valid once MoveNext has returned
            ''' True.
            ''' </summary>
            Private position As Integer = -1
            Private t As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.xDefaultsDataSet.xDefaultsDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                ' The bound is read from the live table on each call, so rows appended during
                ' enumeration are visited too.
                If (position < (t.Rows.Count - 1)) Then
                    position += 1
                    Return True
                Else
                    Return False
                End If
            End Function

            Public Sub Reset() Implements System.Collections.IEnumerator.Reset
                position = -1
            End Sub

            Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    ' Each read wraps the row at position anew; rows still held as Deleted are
                    ' yielded as well.
                    Return New xDefaults(CType(Me.t.Rows(position), PhoneMonitoringBF.xDefaultsDataSet.xDefaultsRow))
                End Get
            End Property

        End Class

#End Region

    End Class

End Namespace
