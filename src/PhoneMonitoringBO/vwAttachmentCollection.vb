' Presents the rows of a typed attachment data table as a non-generic list of vwAttachment
' wrappers, and loads the table through an adapter from DataAdapterFactoryProxy. Each load or
' count call passes the attachment ID argument together with the optional Filter. Reads build new
' wrappers around existing rows, and changes go directly into the table, which is the only shared
' state. The IList_ members cast Object arguments to vwAttachment and forward to the typed
' overloads.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections
Namespace PhoneMonitoringBO
    Public Class vwAttachmentCollection
        Implements IList, ICollection, IEnumerable

#Region "Member Variables"
        ''' <summary>
        ''' Copied onto each new adapter just before counting or filling. It is Nothing until set,
        ''' and only later calls see a change.
        ''' </summary>
        Private m_Filter As String
        ''' <summary>
        ''' The table the list operates on. It belongs to m_DataSet, which is what the adapter
        ''' fills.
        ''' </summary>
        Private m_DataTable As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentDataTable
        Private m_DataSet As PhoneMonitoringBF.vwAttachmentDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Shares the given table. If the table has no DataSet, m_DataSet is Nothing and that is
        ''' what the Fill methods pass on.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(dataTable.DataSet, PhoneMonitoringBF.vwAttachmentDataSet)
        End Sub

        ''' <summary>
        ''' Creates a private data set whose attachment table starts empty.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAttachmentDataSet
            m_DataTable = m_DataSet.xAttachment
        End Sub
#End Region

#Region "Properties"
        Public Property Filter() As String
            Get
                Return m_Filter
            End Get
            Set(ByVal Value As String)
                m_Filter = Value
            End Set
        End Property
        Public ReadOnly Property vwAttachmentDataSet() As PhoneMonitoringBF.vwAttachmentDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xAttachmentDataTable() As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region "Fill Method"
        ''' <summary>
        ''' Filter is assigned to the adapter here, as in Fill and FillPage.
        ''' </summary>
        Public Function GetRecordCount(ByVal intAttachmentID As Integer) As Integer
            ' Each call builds its adapter anew, so the filter has to be assigned every time.
            Dim da As PhoneMonitoringBF.IvwAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAttachmentDataAdapter
            da.Filter = m_Filter
            Return da.GetRecordCount(intAttachmentID)
        End Function

        ''' <summary>
        ''' Loads one page for intAttachmentID into m_DataSet, so the rows appear in m_DataTable.
        ''' startRow and maxRows pass through unchanged.
        ''' </summary>
        Public Function FillPage(ByVal intAttachmentID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IvwAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAttachmentDataAdapter
            da.Filter = m_Filter
            Return da.FillPage(m_DataSet, intAttachmentID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Loads without paging into the same data set and returns the adapter's result as is.
        ''' </summary>
        Public Function Fill(ByVal intAttachmentID As Integer) As Integer
            Dim da As PhoneMonitoringBF.IvwAttachmentDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAttachmentDataAdapter
            da.Filter = m_Filter
            Return da.Fill(m_DataSet, intAttachmentID)
        End Function

#End Region

#Region "IList Implementation"
        ''' <summary>
        ''' Hidden behind the typed default Item. A non-vwAttachment value makes the CType throw
        ''' InvalidCastException.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal Value As Object)
                Item(index) = CType(Value, vwAttachment)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwAttachment))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwAttachment))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwAttachment))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwAttachment))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            ' The typed Add already returns the new row's index (Count - 1), so it is passed on
            ' unchanged.
            Return Add(CType(value, vwAttachment))
        End Function

        ''' <summary>
        ''' The getter returns a new wrapper on each call. The setter copies the value's column
        ''' values into the row at index instead of replacing the row, so the value's row stays
        ''' separate.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As vwAttachment
            Get
                Return New vwAttachment(m_DataTable(index))
            End Get
            Set(ByVal Value As vwAttachment)
                m_DataTable(index).ItemArray = Value.xAttachmentRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' A row added since the last accept is removed by Delete. A loaded row stays, marked
            ' deleted.
            m_DataTable(index).Delete()
        End Sub
        ''' <summary>
        ''' The value's row is inserted at the index argument.
        ''' </summary>
        Overloads Sub Insert(ByVal index As Integer, ByVal value As vwAttachment)
            m_DataTable.Rows.InsertAt(value.xAttachmentRow, index)
        End Sub
        Overloads Sub Remove(ByVal value As vwAttachment)
            ' Deletes the value's own row, without checking that it is in this table.
            value.xAttachmentRow.Delete()
        End Sub
        Overloads Function Contains(ByVal value As vwAttachment) As Boolean
            Return (Not IndexOf(value) = -1)
        End Function
        ''' <summary>
        ''' Counts down so that rows which Delete removes outright do not shift unvisited rows into
        ''' positions already passed.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            Dim i As Integer
            For i = m_DataTable.Count - 1 To 0 Step -1
                m_DataTable(i).Delete()
            Next
        End Sub

        ''' <summary>
        ''' Finds a row by reference, not by column values. Example: three rows, and a value
        ''' wrapping the third one, returns 2.
        ''' </summary>
        Overloads Function IndexOf(ByVal value As vwAttachment) As Integer
            Dim i As Integer = 0
            Dim c As Integer = m_DataTable.Count - 1
            For i = 0 To c
                If m_DataTable(i).Equals(value.xAttachmentRow) Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' A row already in a table cannot be added. Returns the index of the new row: with 2 rows
        ''' present, the new row is at index 2 and 2 is returned.
        ''' </summary>
        Overloads Function Add(ByVal value As vwAttachment) As Integer
            ' The table rejects a row that was made by another table or that is already present.
            m_DataTable.AddxAttachmentRow(value.xAttachmentRow)
            Return Me.Count - 1
        End Function
        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property


        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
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

        ''' <summary>
        ''' Takes the table's row count, which includes rows that are only marked deleted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies vwAttachment wrappers, so the target array must accept vwAttachment elements.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Writes element i at index + i. With index 1 and 4 rows, positions 1 to 4 are filled,
            ' so the array needs a length of at least 5.
            For i As Integer = 0 To m_DataTable.Count - 1
                array.SetValue(Item(i), index + i)
            Next
        End Sub

        ''' <summary>
        ''' The collection itself is the lock object. IsSynchronized is False, so shared use needs
        ''' locking by the caller.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

#End Region

#Region "IEnumerable Implementation"
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Each enumerator walks the live table, not a copy of it.
            Return New CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = -1
            Private t As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' Compares against the current Rows.Count each time, so rows added mid-loop are
                ' visited and removed rows end the loop early.
                If (position < t.Rows.Count - 1) Then
                    position += 1
                    Return True
                Else
                    Return False
                End If
            End Function

            Public ReadOnly Property Current() As Object Implements IEnumerator.Current
                Get
                    ' Wraps the row at position afresh. Reading before the first MoveNext, or
                    ' after the end, throws.
                    Return New vwAttachment(CType(t.Rows(position), PhoneMonitoringBF.vwAttachmentDataSet.xAttachmentRow))
                End Get
            End Property

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

        End Class

#End Region

    End Class
End Namespace
