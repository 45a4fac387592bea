' Presents the rows of a typed attachment-type data table as a non-generic list of
' vwAttachmentType wrappers, and loads the table through an adapter from DataAdapterFactoryProxy.
' Each adapter call passes the description and active-flag arguments together with the optional
' Filter. Reads return new wrappers around existing rows, and changes act on the table itself,
' which is the only shared state. The IList_ members cast Object arguments to vwAttachmentType and
' forward to the typed overloads.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections
Namespace PhoneMonitoringBO
    Public Class vwAttachmentTypeCollection
        Implements IList, ICollection, IEnumerable

#Region "Member Variables"
        ''' <summary>
        ''' Copied onto each adapter before counting or filling. It is Nothing until set, and only
        ''' later calls see a change.
        ''' </summary>
        Private m_Filter As String
        ''' <summary>
        ''' The table read and changed by all list members. It belongs to m_DataSet, the object the
        ''' adapter fills.
        ''' </summary>
        Private m_DataTable As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeDataTable
        Private m_DataSet As PhoneMonitoringBF.vwAttachmentTypeDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Shares the passed table. m_DataSet is Nothing when the table belongs to no data set.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(dataTable.DataSet, PhoneMonitoringBF.vwAttachmentTypeDataSet)
        End Sub

        ''' <summary>
        ''' Builds a private data set, so the collection is empty until it is filled.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAttachmentTypeDataSet
            m_DataTable = m_DataSet.xAttachmentType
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
        Public ReadOnly Property vwAttachmentTypeDataSet() As PhoneMonitoringBF.vwAttachmentTypeDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xAttachmentTypeDataTable() As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region "Fill Method"
        ''' <summary>
        ''' Filter is assigned to the adapter in this method, as in Fill and FillPage.
        ''' </summary>
        Public Function GetRecordCount(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer
            ' A fresh adapter per call means the filter must be assigned here each time.
            Dim da As PhoneMonitoringBF.IvwAttachmentTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAttachmentTypeDataAdapter
            da.Filter = m_Filter
            Return da.GetRecordCount(strAttachmentTypeDescription, blnIsActive)
        End Function

        ''' <summary>
        ''' Fills one page matching the description and active flag into m_DataSet, and so into
        ''' m_DataTable. The paging values are passed through unchanged.
        ''' </summary>
        Public Function FillPage(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IvwAttachmentTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAttachmentTypeDataAdapter
            da.Filter = m_Filter
            Return da.FillPage(m_DataSet, strAttachmentTypeDescription, blnIsActive, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Loads every match without paging and returns the adapter's result unchanged.
        ''' </summary>
        Public Function Fill(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer
            Dim da As PhoneMonitoringBF.IvwAttachmentTypeDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAttachmentTypeDataAdapter
            da.Filter = m_Filter
            Return da.Fill(m_DataSet, strAttachmentTypeDescription, blnIsActive)
        End Function

#End Region

#Region "IList Implementation"
        ''' <summary>
        ''' Private, so callers use the typed default Item. A non-vwAttachmentType value makes the
        ''' CType throw.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal Value As Object)
                Item(index) = CType(Value, vwAttachmentType)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwAttachmentType))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwAttachmentType))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwAttachmentType))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwAttachmentType))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            ' Add returns the Count after adding, so subtracting 1 yields the new index. With 2
            ' rows present, Add returns 3 and this returns 2.
            Return Add(CType(value, vwAttachmentType)) - 1
        End Function

        ''' <summary>
        ''' The getter gives a new wrapper on each call. The setter copies column values into the
        ''' existing row at index, so the table keeps its own row object, now modified.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As vwAttachmentType
            Get
                Return New vwAttachmentType(m_DataTable(index))
            End Get
            Set(ByVal Value As vwAttachmentType)
                m_DataTable(index).ItemArray = Value.xAttachmentTypeRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' Delete drops a row added since the last accept, but leaves a loaded row in place,
            ' marked deleted.
            m_DataTable(index).Delete()
        End Sub
        ''' <summary>
        ''' The value's row is inserted into the table at the given index.
        ''' </summary>
        Overloads Sub Insert(ByVal index As Integer, ByVal value As vwAttachmentType)
            m_DataTable.Rows.InsertAt(value.xAttachmentTypeRow, index)
        End Sub
        Overloads Sub Remove(ByVal value As vwAttachmentType)
            ' Deletes the value's own row, whether or not this table holds it.
            value.xAttachmentTypeRow.Delete()
        End Sub
        Overloads Function Contains(ByVal value As vwAttachmentType) As Boolean
            Return (Not IndexOf(value) = -1)
        End Function
        ''' <summary>
        ''' Goes from the last row to the first so that rows removed by Delete do not shift rows
        ''' still to be visited.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            Dim o As DataRow
            For i As Integer = m_DataTable.Rows.Count - 1 To 0 Step -1
                o = m_DataTable.Rows(i)
                o.Delete()
            Next
        End Sub

        ''' <summary>
        ''' Compares row references. A wrapper around another row holding equal values is not found
        ''' and gives -1.
        ''' </summary>
        Overloads Function IndexOf(ByVal value As vwAttachmentType) As Integer
            Dim i As Integer = 0
            Dim c As Integer = m_DataTable.Count - 1
            For i = 0 To c
                If m_DataTable(i).Equals(value.xAttachmentTypeRow) Then
                    Return i
                End If
            Next
            Return -1
        End Function
        Overloads Function Add(ByVal value As vwAttachmentType) As Integer
            ' The table accepts only an unadded row that it created itself. The return value is
            ' the new Count, one more than the new row's index.
            m_DataTable.AddxAttachmentTypeRow(value.xAttachmentTypeRow)
            Return Me.Count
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
        ''' Includes rows marked deleted that have not yet been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies vwAttachmentType wrappers, not DataRow objects, so the array's element type must
        ''' accept the wrappers.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Copies to positions index through index + Count - 1. SetValue throws if the array is
            ' too short or the wrong type.
            For i As Integer = 0 To m_DataTable.Count - 1
                array.SetValue(Item(i), index + i)
            Next
        End Sub

        ''' <summary>
        ''' Returns the collection itself as the lock object, while IsSynchronized reports False.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

#End Region

#Region "IEnumerable Implementation"
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Each call starts a new walk over the live table.
            Return New CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = -1
            Private t As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' Uses the current Rows.Count on each call. Example: with 1 row, the first call
                ' moves to 0 and returns True, and the second returns False.
                If (position < t.Rows.Count - 1) Then
                    position += 1
                    Return True
                Else
                    Return False
                End If
            End Function

            Public ReadOnly Property Current() As Object Implements IEnumerator.Current
                Get
                    ' Builds a new wrapper at each read. A position outside the rows makes the
                    ' Rows indexer throw.
                    Return New vwAttachmentType(CType(t.Rows(position), PhoneMonitoringBF.vwAttachmentTypeDataSet.xAttachmentTypeRow))
                End Get
            End Property

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

        End Class

#End Region

    End Class
End Namespace
