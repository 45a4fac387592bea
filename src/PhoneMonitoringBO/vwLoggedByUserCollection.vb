' Presents the Call table of a vwLoggedByUserDataSet as an IList of vwLoggedByUser wrappers,
' loaded by call ID through an adapter from DataAdapterFactoryProxy. Fill and FillPage set
' m_Filter on a new adapter and fill m_DataSet, the DataSet holding the wrapped table, so the
' fetched rows become list items. Reads build a fresh wrapper per access. Writes copy values,
' insert rows or call Delete on the underlying rows.
Option Strict On
Option Explicit On

Imports PhoneMonitoringBF
Imports PhoneMonitoringBF.vwLoggedByUserDataSetTableAdapters
Imports Deklarit.EnterpriseLibrary.Security

Namespace PhoneMonitoringBO

    Public Class vwLoggedByUserCollection
        Implements IList

        ''' <summary>
        ''' Filter text copied onto the adapter by Fill and FillPage; it stays Nothing until Filter
        ''' is set.
        ''' </summary>
        Private m_Filter As String

#Region " Constructors "

        ''' <summary>
        ''' m_DataSet comes from the table's owner. It is Nothing for a table outside any DataSet,
        ''' and the CType throws for a DataSet of another type.
        ''' </summary>
        Public Sub New(ByVal dataTable As vwLoggedByUserDataSet.CallDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(m_DataTable.DataSet, vwLoggedByUserDataSet)
        End Sub

        Public Sub New()
            m_DataSet = New vwLoggedByUserDataSet()
            m_DataTable = m_DataSet.Call
        End Sub

#End Region

#Region " Properties "

        Public Property Filter() As String
            Get
                Return m_Filter
            End Get
            Set(ByVal Value As String)
                m_Filter = Value
            End Set
        End Property

        Public ReadOnly Property vwLoggedByUserDataSet() As vwLoggedByUserDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property CallDataTable() As vwLoggedByUserDataSet.CallDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Returns a fresh adapter's count for the call ID. m_Filter is not set on this adapter.
        ''' </summary>
        Public Function GetRecordCount(ByVal intCallID As Long) As Integer
            Dim adapter As IvwLoggedByUserDataAdapter = DataAdapterFactoryProxy.Instance.GetvwLoggedByUserDataAdapter()
            GetRecordCount = adapter.GetRecordCount(intCallID)
        End Function

        ''' <summary>
        ''' The call ID, startRow and maxRows pass to the adapter unchanged, and its result is
        ''' returned. Rows load into m_DataSet, the owner of m_DataTable, so they appear through
        ''' Item and the enumerator.
        ''' </summary>
        Public Function FillPage(ByVal intCallID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim adapter As IvwLoggedByUserDataAdapter = DataAdapterFactoryProxy.Instance.GetvwLoggedByUserDataAdapter()

            adapter.Filter = m_Filter
            FillPage = adapter.FillPage(m_DataSet, intCallID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Unpaged counterpart of FillPage for one call ID.
        ''' </summary>
        Public Function Fill(ByVal intCallID As Long) As Integer
            Dim adapter As IvwLoggedByUserDataAdapter = DataAdapterFactoryProxy.Instance.GetvwLoggedByUserDataAdapter()

            adapter.Filter = m_Filter
            Fill = adapter.Fill(m_DataSet, intCallID)
        End Function

#End Region

#Region " Implements "

#Region " IList "

        ''' <summary>
        ''' The setter's CType throws InvalidCastException for a value that is not a vwLoggedByUser.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, vwLoggedByUser)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwLoggedByUser))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwLoggedByUser))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwLoggedByUser))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwLoggedByUser))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwLoggedByUser))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The getter wraps the row at index anew on each read. The setter copies the value's
        ''' fields into the existing row through ItemArray, leaving the value's own row out of the
        ''' table.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As vwLoggedByUser
            Get
                Item = New vwLoggedByUser(m_DataTable(index))
            End Get
            Set(ByVal Value As vwLoggedByUser)
                m_DataTable(index).ItemArray = Value.CallRow.ItemArray
            End Set
        End Property

        Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' An Added row is removed at once. A loaded row stays in place marked Deleted until
            ' AcceptChanges.
            m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The row is inserted at index.
        ''' </summary>
        Sub Insert(ByVal index As Integer, ByVal value As vwLoggedByUser)
            ' InsertAt appends the row when index is past the end of Rows.
            m_DataTable.Rows.InsertAt(value.CallRow, index)
        End Sub

        Sub Remove(ByVal value As vwLoggedByUser)
            value.CallRow.Delete()
        End Sub

        Function Contains(ByVal value As vwLoggedByUser) As Boolean
            Contains = (IndexOf(value) <> -1)
        End Function

        Sub Clear() Implements IList.Clear
            Dim Row As DataRow

            ' Select() returns a separate array of the current rows, excluding ones already
            ' Deleted, so deleting Added rows, which drops them from Rows, cannot disturb this
            ' loop.
            For Each Row In m_DataTable.Select()
                Row.Delete()
            Next
        End Sub

        ''' <summary>
        ''' DataRow keeps the default reference Equals, so this scan finds only the same row object.
        ''' Two rows with equal values do not match, and a miss gives -1.
        ''' </summary>
        Function IndexOf(ByVal value As vwLoggedByUser) As Integer
            Dim i As Integer

            For i = 0 To m_DataTable.Count - 1
                If m_DataTable(i).Equals(value.CallRow) = True Then
                    IndexOf = i
                    Exit Function
                End If
            Next

            Return -1
        End Function

        ''' <summary>
        ''' The value's row must not already belong to a table. Returns the index of the new row, e.g.
        ''' 2 when the table held 2 rows.
        ''' </summary>
        Function Add(ByVal value As vwLoggedByUser) As Integer
            m_DataTable.AddCallRow(value.CallRow)
            Add = Me.Count - 1
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

#End Region

#Region " ICollection "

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
        ''' Copies vwLoggedByUser wrappers, not DataRow objects.
        ''' </summary>
        Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Each slot gets a new wrapper from Item. array needs room for Count slots from index
            ' onward, or SetValue throws.
            For i As Integer = 0 To m_DataTable.Count - 1
                array.SetValue(Me.Item(i), index + i)
            Next
        End Sub

        ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

#End Region

#Region " IEnumerable "

        ''' <summary>
        ''' Moves by position and reads Rows.Count on every MoveNext, so rows added mid-walk are
        ''' reached and rows marked Deleted are still visited.
        ''' </summary>
        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = -1
            Private t As vwLoggedByUserDataSet.CallDataTable

            Public Sub New(ByVal t As vwLoggedByUserDataSet.CallDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                If position < t.Rows.Count - 1 Then
                    position += 1
                    Return True
                End If
                Return False
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

            Public ReadOnly Property Current() As Object Implements IEnumerator.Current
                Get
                    ' Throws if read before the first MoveNext, since position is then -1.
                    Return New vwLoggedByUser(CType(t.Rows(position), vwLoggedByUserDataSet.CallRow))
                End Get
            End Property
        End Class

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New CollectionEnumerator(m_DataTable)
        End Function

#End Region

#End Region

#Region " Fields "

        ''' <summary>
        ''' Set together by the constructors and never reassigned, so m_DataSet always means the
        ''' DataSet built for or owning m_DataTable.
        ''' </summary>
        Private m_DataTable As vwLoggedByUserDataSet.CallDataTable
        Private m_DataSet As vwLoggedByUserDataSet

#End Region

    End Class
End Namespace
