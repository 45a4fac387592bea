' Presents the rows of a typed CallPriority table as a non-generic IList of CallPriority wrappers,
' and loads and saves that table through the adapter that DataAdapterFactoryProxy supplies. Every
' list member reads or changes the table directly. The table and its dataset are the only state,
' and wrappers are built fresh on each read without copying any data. Edits, inserts and deletes
' stay in memory as row states until Update hands the whole dataset to the adapter. The untyped
' IList members cast their argument to CallPriority and forward to the typed member of the same
' name.
Namespace PhoneMonitoringBO
Public Class CallPriorityCollection
    Implements IList
    ''' <summary>
    ''' Each list member works on this table, and Fill, FillPage and Update work on its owning
    ''' dataset in m_DataSet, so loading and saving act on the same rows the list exposes.
    ''' </summary>
    Private m_DataTable As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityDataTable
    Private m_DataSet As PhoneMonitoringBF.CallPriorityDataSet
    ''' <summary>
    ''' Wraps the given table without copying it, so changes made here are seen by every other
    ''' holder of that table or its dataset.
    ''' </summary>
    Public Sub New(ByVal dataTable As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityDataTable)
        m_DataTable = dataTable
        m_DataSet = m_DataTable.DataSet
    End Sub
    ''' <summary>
    ''' Starts from a new, empty dataset that belongs to this collection alone.
    ''' </summary>
    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.CallPriorityDataSet()
        m_DataTable = m_DataSet.CallPriority
    End Sub
    ''' <summary>
    ''' The row takes this table's schema but is detached, so it is not in the list or Count until
    ''' it is passed to Add or Insert.
    ''' </summary>
    Public Function NewCallPriority() As CallPriority
        Return New CallPriority(m_DataTable.NewCallPriorityRow)
    End Function
    ''' <summary>
    ''' Looks the row up by primary key among the rows already loaded, and an unknown ID gives
    ''' Nothing instead of an exception.
    ''' </summary>
    Public Function FindByCallPriorityID(ByVal _CallPriorityID As Int64) As CallPriority
        Dim dataRow As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityRow
        dataRow = m_DataTable.FindByCallPriorityID(_CallPriorityID)
        If dataRow Is Nothing Then
            Return Nothing
        Else
            Return New CallPriority(dataRow)
        End If
    End Function
    ReadOnly Property CallPriorityDataSet() As PhoneMonitoringBF.CallPriorityDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    ReadOnly Property CallPriorityDataTable() As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    ''' <summary>
    ''' Each call gets an adapter from the factory and saves every pending change in the whole
    ''' dataset, not only this table, then returns whatever count the adapter gives back.
    ''' </summary>
    Public Function Update() As Integer
        Dim dataAdapter As PhoneMonitoringBF.ICallPriorityDataAdapter = DataAdapterFactoryProxy.Instance.GetCallPriorityDataAdapter
        Return dataAdapter.Update(m_DataSet)
    End Function
    Public Function GetRecordCount() As Integer
        Dim dataAdapter As PhoneMonitoringBF.ICallPriorityDataAdapter = DataAdapterFactoryProxy.Instance.GetCallPriorityDataAdapter()
        Return dataAdapter.GetRecordCount
    End Function
    ''' <summary>
    ''' startRow and maxRows go to the adapter unchanged, with this collection's dataset as the
    ''' target.
    ''' </summary>
    Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dataAdapter As PhoneMonitoringBF.ICallPriorityDataAdapter = DataAdapterFactoryProxy.Instance.GetCallPriorityDataAdapter()
        Return dataAdapter.FillPage(m_DataSet, startRow, maxRows)
    End Function
    Public Function Fill() As Integer
        Dim dataAdapter As PhoneMonitoringBF.ICallPriorityDataAdapter = DataAdapterFactoryProxy.Instance.GetCallPriorityDataAdapter()
        Return dataAdapter.Fill(m_DataSet)
    End Function
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Me(index)
        End Get
        Set(ByVal Value As Object)
            Me(index) = CType(Value, CallPriority)
        End Set
    End Property
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Me.Insert(index, CType(value, CallPriority))
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Me.Remove(CType(value, CallPriority))
    End Sub
    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Me.Contains(CType(value, CallPriority))
    End Function
    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return Me.IndexOf(CType(value, CallPriority))
    End Function
    ''' <summary>
    ''' Add returns the count after adding, so subtracting one gives the new row's index; for an
    ''' empty list, Add returns 1 and this returns 0.
    ''' </summary>
    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Me.Add(CType(value, CallPriority)) - 1
    End Function
    ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Each read builds a new wrapper, so two reads of one index give different objects over the
    ''' same row; compare with IndexOf or Contains, not by wrapper reference.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As CallPriority
        Get
            Return New CallPriority(m_DataTable.Item(index))
        End Get
        Set(ByVal Value As CallPriority)
            ' Copies the values of the given row into the row already at this index, leaving the
            ' given row where it was.
            m_DataTable.Item(index).ItemArray = Value.CallPriorityRow.ItemArray
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Delete removes a row that was added but never saved at once, but only marks any other
        ' row as Deleted, and that row stays in the table and in Count until a save.
        m_DataTable.Item(index).Delete()
    End Sub
    ''' <summary>
    ''' The row is inserted at the given index.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As CallPriority)
        ' The row must not already belong to a table; a row from NewCallPriority meets this.
        m_DataTable.Rows.InsertAt(value.CallPriorityRow, index)
    End Sub
    Public Sub Remove(ByVal value As CallPriority)
        value.CallPriorityRow.Delete()
    End Sub
    Public Function Contains(ByVal value As CallPriority) As Boolean
        Return (Me.IndexOf(value) <> -1)
    End Function
    Public Sub Clear() Implements IList.Clear
        Dim dataRow As DataRow
        ' Runs from the end because deleting an unsaved row takes it out of Rows and shifts the
        ' later indexes, which a forward loop would skip over.
        For i As Integer = m_DataTable.Rows.Count - 1 To 0 Step -1
            dataRow = m_DataTable.Rows(i)
            dataRow.Delete()
        Next
    End Sub
    ''' <summary>
    ''' Matches by the row object itself in a linear scan, so a wrapper around an equal row from
    ''' another table is not found.
    ''' </summary>
    Public Function IndexOf(ByVal value As CallPriority) As Integer
        For i As Integer = 0 To m_DataTable.Count - 1
            If m_DataTable.Item(i).Equals(value.CallPriorityRow) Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns the count after adding, which is the new row's index plus one.
    ''' </summary>
    Public Function Add(ByVal value As CallPriority) As Integer
        m_DataTable.AddCallPriorityRow(value.CallPriorityRow)
        Return Me.Count
    End Function
    ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property
    ''' <summary>
    ''' Copies CallPriority wrappers, not the DataRow objects.
    ''' </summary>
    Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Writes one new wrapper per row, starting at index; with three rows and index 2, slots 2,
        ' 3 and 4 are filled, so the array needs room for index plus Count.
        For i As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Me.Item(i), index + i)
        Next
    End Sub
    ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property



    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(m_DataTable)
    End Function

    ''' <summary>
    ''' Reads the live table rather than a snapshot, so rows added during a loop are visited.
    ''' </summary>
    Private Class CollectionEnumerator
        Implements IEnumerator
        Dim position As Int32 = -1
        Dim t As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityDataTable
        Sub New(ByVal t As PhoneMonitoringBF.CallPriorityDataSet.CallPriorityDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Checks the table's current row count on every step; position starts at -1, so the
            ' first call moves to row 0.
            If position < t.Rows().Count - 1 Then
                position = position + 1
                Return True
            Else
                Return False
            End If
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            position = -1
        End Sub

        ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Builds a new wrapper on each read of Current.
                Return New CallPriority(t.Rows(position))
            End Get
        End Property


    End Class
End Class
End Namespace
