' vwDepartment wraps one typed xDepartment row and exposes its ID, code, name and active flag.
' vwDepartmentCollection presents the xDepartment table as a list of such wrappers. The
' collection's Fill, FillPage and GetRecordCount each ask DataAdapterFactoryProxy.Instance for a
' new adapter, copy Filter onto it and hand over the code, name and active flag. Fills go into the
' dataset that owns the wrapped table. List members edit that table in place and wrap its rows on
' demand, and the nested enumerator reads it by position. Property reads and writes on a
' vwDepartment go straight to its row.
Namespace PhoneMonitoringBO
Public Class vwDepartment

    ''' <summary>
    ''' This is the backing row, and every property reads and writes it directly.
    ''' </summary>
    Private m_DataRow As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentRow
    Private m_DataSet As PhoneMonitoringBF.vwDepartmentDataSet

    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentRow)
        m_DataRow = dataRow
        ' The row's table must sit in a vwDepartmentDataSet, otherwise DirectCast throws.
        m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.vwDepartmentDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwDepartmentDataSet
        ' The new row has the table's columns but stays outside the table until a collection's Add
        ' or Insert puts it there.
        m_DataRow = m_DataSet.xDepartment.NewxDepartmentRow()
    End Sub
    
    Public ReadOnly Property vwDepartmentDataSet() As PhoneMonitoringBF.vwDepartmentDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xDepartmentRow() As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Remove()
        ' Marks the row Deleted. Later reads through this wrapper still reach the same row.
        m_DataRow.Delete()
    End Sub
    
    Public Property DepartmentID() As Long
        Get
            Return m_DataRow.DepartmentID
        End Get
        Set(ByVal Value As Long)
            m_DataRow.DepartmentID = Value
        End Set
    End Property
    
    Public Property DepartmentCode() As String
        Get
            Return m_DataRow.DepartmentCode
        End Get
        Set(ByVal Value As String)
            m_DataRow.DepartmentCode = Value
        End Set
    End Property
    
    Public Property DepartmentName() As String
        Get
            Return m_DataRow.DepartmentName
        End Get
        Set(ByVal Value As String)
            m_DataRow.DepartmentName = Value
        End Set
    End Property
    
    Public Property DepartmentIsActive() As Boolean
        Get
            Return m_DataRow.DepartmentIsActive
        End Get
        Set(ByVal Value As Boolean)
            m_DataRow.DepartmentIsActive = Value
        End Set
    End Property
    
End Class
Public Class vwDepartmentCollection
    Implements IList, ICollection, IEnumerable
    
    ' Data Access members
    Private m_Filter As String  
    Private m_DataTable As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentDataTable
    Private m_DataSet As PhoneMonitoringBF.vwDepartmentDataSet

    Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentDataTable)

        m_DataTable = dataTable
        ' Shares the caller's table. Its DataSet must be a vwDepartmentDataSet or the cast throws.
        m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.vwDepartmentDataSet)
    End Sub
    
    Public Sub New()
        
        m_DataSet = New PhoneMonitoringBF.vwDepartmentDataSet
        ' The new dataset owns this table, so fills into m_DataSet appear in this list.
        m_DataTable = m_DataSet.xDepartment
    End Sub
    
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property  
    
    Public ReadOnly Property vwDepartmentDataSet() As PhoneMonitoringBF.vwDepartmentDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xDepartmentDataTable() As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    
    ''' <summary>
    ''' blnIsActive is a Boolean, so it has no value meaning "either". Every count passes True or
    ''' False to the adapter, and Filter is applied.
    ''' </summary>
    Public Function GetRecordCount( _
        ByVal strCode As String, _
        ByVal strName As String, _
        ByVal blnIsActive As Boolean _
    )  As Integer
        
        ' A new adapter is created on each call and none is kept, so Filter is copied every time.
        ' Set Filter beforehand.
        Dim vwDepartmentAdapter As PhoneMonitoringBF.IvwDepartmentDataAdapter = DataAdapterFactoryProxy.Instance.GetvwDepartmentDataAdapter()
        vwDepartmentAdapter.Filter = m_Filter
        Return vwDepartmentAdapter.GetRecordCount( _
                strCode, _
                strName, _
                blnIsActive _
            )
    End Function

    Public Function FillPage( _
        ByVal strCode As String, _
        ByVal strName As String, _
        ByVal blnIsActive As Boolean, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer _
    )  As Integer
        
        Dim vwDepartmentAdapter As PhoneMonitoringBF.IvwDepartmentDataAdapter = DataAdapterFactoryProxy.Instance.GetvwDepartmentDataAdapter()
        vwDepartmentAdapter.Filter = m_Filter
        ' blnIsActive goes to the adapter along with code and name. startRow and maxRows are
        ' passed on unchanged, and the adapter's result is returned.
        Return vwDepartmentAdapter.FillPage( _
                m_DataSet, _
                strCode, _
                strName, _
                blnIsActive, _
                startRow, _
                maxRows _
            )
    End Function

    Public Function Fill( _
        ByVal strCode As String, _
        ByVal strName As String, _
        ByVal blnIsActive As Boolean _
    )  As Integer
        
        Dim vwDepartmentAdapter As PhoneMonitoringBF.IvwDepartmentDataAdapter = DataAdapterFactoryProxy.Instance.GetvwDepartmentDataAdapter()
        vwDepartmentAdapter.Filter = m_Filter
        ' Fills m_DataSet, the owner of m_DataTable, so loaded rows show up through Item and
        ' Count.
        Return vwDepartmentAdapter.Fill( _
                m_DataSet, _
                strCode, _
                strName, _
                blnIsActive _
            )
    End Function

#Region "IList Implementation"

    Default Public Overloads Property Item(ByVal index As Integer) As vwDepartment
        Get
            ' Each read wraps the row anew, because wrappers are not cached.
            Return New vwDepartment(m_DataTable(index))
        End Get
        Set(ByVal Value As vwDepartment)
            ' Overwrites the row at index with Value's field values. The row object, its position
            ' and its change tracking are kept.
            m_DataTable(index).ItemArray = Value.xDepartmentRow.ItemArray
        End Set
    End Property
    
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, vwDepartment)
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' Delete keeps a previously loaded row in the table as Deleted, so Count stays the same
        ' until changes are accepted. A newly added row is dropped immediately.
        m_DataTable(index).Delete()
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As vwDepartment)
        ' Puts Value's own row, not a copy, at position index.
        m_DataTable.Rows.InsertAt(value.xDepartmentRow, index)
    End Sub

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, vwDepartment))
    End Sub

    Public Overloads Sub Remove(ByVal value As vwDepartment)
        ' Deletes the row through the wrapper, in whatever table it sits.
        value.xDepartmentRow.Delete()
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, vwDepartment))
    End Sub

    Public Overloads Function Contains(ByVal value As vwDepartment) As Boolean
        ' Any index other than -1 counts as present.
        Return Not (IndexOf(value) = -1)
    End Function

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, vwDepartment))
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim row As DataRow
        Dim i As Integer
        ' Goes backward so that an added row removed by Delete does not shift rows still to be
        ' visited. With rows at 0 to 3, the order is 3, 2, 1, 0.
        For i = m_DataTable.Count - 1 To 0 Step -1
            row = m_DataTable(i)
            row.Delete()
        Next i
    End Sub

    Public Overloads Function IndexOf(ByVal value As vwDepartment) As Integer
        Dim i As Integer
        For i = 0 To m_DataTable.Count - 1
            ' Matches by row, so wrappers from separate Item reads over one row are equal here,
            ' and the first match wins.
            If m_DataTable(i).Equals(value.xDepartmentRow) Then
                Return i
            End If
        Next i
        Return -1
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, vwDepartment))
    End Function

    Public Overloads Function Add(ByVal value As vwDepartment) As Integer
        m_DataTable.AddxDepartmentRow(value.xDepartmentRow)
        ' The row was appended, so Count - 1 is its index. Zero rows before the call give Count 1
        ' and a return of 0.
        Return Count - 1
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return Add(CType(value, vwDepartment))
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

#End Region

#Region "ICollection Implementation"

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' The lock object is the collection itself, and IsSynchronized returns False.
            Return Me
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_DataTable.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies vwDepartment wrappers, not xDepartmentRow objects, into the array.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        For i As Integer = 0 To m_DataTable.Count - 1
            ' Item i is written to slot index + i. With index 0 and four rows, the array gets
            ' slots 0 to 3.
            array.SetValue(Item(i), index + i)
        Next i
    End Sub

#End Region

#Region "IEnumerable Implementation"
    
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(Me.m_DataTable)
    End Function

    Private Class CollectionEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' Marks the position before the first row, so MoveNext must run before Current.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentDataTable

        Public Sub New(ByVal t As PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentDataTable)
            Me.t = t
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Stops once position reaches the last index. With three rows the calls return True,
            ' True, True, False. With none, the first call returns False.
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
                ' Casts the untyped row at position back to xDepartmentRow and wraps it in a new
                ' vwDepartment.
                Return New vwDepartment(CType(t.Rows(position), PhoneMonitoringBF.vwDepartmentDataSet.xDepartmentRow))
            End Get
        End Property

    End Class

#End Region

End Class
End Namespace
