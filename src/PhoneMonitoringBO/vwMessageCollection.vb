' Presents the vwMessage table of a vwMessageDataSet as an IList of vwMessage wrappers, loaded by
' date range, receiving user, keyword and status through an adapter from DataAdapterFactoryProxy.
' GetRecordCount, Fill and FillPage take the same six criteria, and the fills load into m_DataSet,
' which owns the wrapped table. There is no filter string here. List reads build a fresh wrapper
' per access, and removals call Delete on the rows.
Option Strict On
Option Explicit On

Imports PhoneMonitoringBF
Imports PhoneMonitoringBF.vwMessageDataSetTableAdapters
Imports Deklarit.EnterpriseLibrary.Security

Namespace PhoneMonitoringBO

    Public Class vwMessageCollection
        Implements IList

#Region " Constructors "

        ''' <summary>
        ''' m_DataSet is taken from the table's owner. It is Nothing when the table has no DataSet,
        ''' and the CType throws for a DataSet of another type.
        ''' </summary>
        Public Sub New(ByVal dataTable As vwMessageDataSet.vwMessageDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(m_DataTable.DataSet, vwMessageDataSet)
        End Sub

        ''' <summary>
        ''' Starts from a new, empty DataSet so that the fills have somewhere to load.
        ''' </summary>
        Public Sub New()
            m_DataSet = New vwMessageDataSet()
            m_DataTable = m_DataSet.vwMessage
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property vwMessageDataSet() As vwMessageDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property vwMessageDataTable() As vwMessageDataSet.vwMessageDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' All six criteria go unchanged to a new adapter, and its count is returned.
        ''' </summary>
        Public Function GetRecordCount(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer
            Dim adapter As PhoneMonitoringBF.IvwMessageDataAdapter = DataAdapterFactoryProxy.Instance.GetvwMessageDataAdapter()
            GetRecordCount = adapter.GetRecordCount(dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID)
        End Function

        ''' <summary>
        ''' Takes the same six criteria as GetRecordCount plus startRow and maxRows. The rows load
        ''' into m_DataSet and so become items of this list.
        ''' </summary>
        Public Function FillPage(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim adapter As PhoneMonitoringBF.IvwMessageDataAdapter = DataAdapterFactoryProxy.Instance.GetvwMessageDataAdapter()
            FillPage = adapter.FillPage(m_DataSet, dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Unpaged counterpart of FillPage with the same six criteria.
        ''' </summary>
        Public Function Fill(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer
            Dim adapter As PhoneMonitoringBF.IvwMessageDataAdapter = DataAdapterFactoryProxy.Instance.GetvwMessageDataAdapter()
            Fill = adapter.Fill(m_DataSet, dateStart, dateEnd, blnIsUseDateRange, lngToUserID, strKeyword, lngStatusID)
        End Function

#End Region

#Region " Implements "

#Region " IList "

        ''' <summary>
        ''' The setter's CType throws InvalidCastException for a value that is not a vwMessage.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, vwMessage)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwMessage))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwMessage))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwMessage))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwMessage))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwMessage))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The getter wraps the row at index anew on each read. The setter copies the value's field
        ''' values into the existing row and does not add the value's row.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As vwMessage
            Get
                Item = New vwMessage(m_DataTable(index))
            End Get
            Set(ByVal Value As vwMessage)
                m_DataTable(index).ItemArray = Value.vwMessageRow.ItemArray
            End Set
        End Property

        Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' An Added row leaves the table at once. A loaded row stays marked Deleted until
            ' AcceptChanges, so later indexes do not shift.
            m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The row is inserted at index.
        ''' </summary>
        Sub Insert(ByVal index As Integer, ByVal value As vwMessage)
            ' InsertAt appends the row when index is past the end.
            m_DataTable.Rows.InsertAt(value.vwMessageRow, index)
        End Sub

        Sub Remove(ByVal value As vwMessage)
            value.vwMessageRow.Delete()
        End Sub

        Function Contains(ByVal value As vwMessage) As Boolean
            Contains = (IndexOf(value) <> -1)
        End Function

        Sub Clear() Implements IList.Clear
            Dim Row As DataRow
            Dim i As Integer

            ' Deleting an Added row removes it from Rows and shifts later rows up, so the walk
            ' runs from the end. With three Added rows, deleting index 2, then 1, then 0 empties
            ' the table, and each index is still valid when reached.
            For i = m_DataTable.Rows.Count - 1 To 0 Step -1
                Row = m_DataTable.Rows(i)
                Row.Delete()
            Next
        End Sub

        ''' <summary>
        ''' DataRow uses reference Equals, so only the same row object matches. A row with equal
        ''' values does not, and the result is then -1.
        ''' </summary>
        Function IndexOf(ByVal value As vwMessage) As Integer
            Dim i As Integer

            For i = 0 To m_DataTable.Count - 1
                If m_DataTable(i).Equals(value.vwMessageRow) = True Then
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
        Function Add(ByVal value As vwMessage) As Integer
            m_DataTable.AddvwMessageRow(value.vwMessageRow)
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
        ''' Copies vwMessage wrappers, not DataRow objects.
        ''' </summary>
        Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Each slot gets a new wrapper from Item. Slots index to index + Count - 1 must exist
            ' in array, or SetValue throws.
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
        ''' Moves by position and reads Rows.Count on every MoveNext, so rows added during a walk
        ''' are reached and Deleted rows still in Rows are visited.
        ''' </summary>
        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = -1
            Private t As vwMessageDataSet.vwMessageDataTable

            Public Sub New(ByVal t As vwMessageDataSet.vwMessageDataTable)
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
                    ' Throws if read before MoveNext, while position is still -1.
                    Return New vwMessage(CType(t.Rows(position), vwMessageDataSet.vwMessageRow))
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
        ''' Set together by the constructors and never reassigned.
        ''' </summary>
        Private m_DataTable As vwMessageDataSet.vwMessageDataTable
        Private m_DataSet As vwMessageDataSet

#End Region

    End Class
End Namespace
