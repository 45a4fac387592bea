' Presents the xPostcodes table of a vwPostcodesDataSet as an IList of vwPostcodes wrappers,
' loaded by postcode number through an adapter from DataAdapterFactoryProxy. Each of
' GetRecordCount, Fill and FillPage gets a new adapter and sets m_Filter on it before the call.
' The fills load into m_DataSet, which owns the wrapped table, so the fetched rows become list
' items. Reads build a fresh wrapper each time, and removals call Delete on rows.
Option Strict On
Option Explicit On

Imports PhoneMonitoringBF
Imports PhoneMonitoringBF.vwPostcodesDataSetTableAdapters
Imports Deklarit.EnterpriseLibrary.Security

Namespace PhoneMonitoringBO

    Public Class vwPostcodesCollection
        Implements IList

        ''' <summary>
        ''' Nothing until set. Fill, FillPage and GetRecordCount pass it to the adapter.
        ''' </summary>
        Private m_Filter As String

#Region " Constructors "

        ''' <summary>
        ''' m_DataSet is taken from the table's owner. It is Nothing if the table has no DataSet,
        ''' and the CType throws for a DataSet of another type.
        ''' </summary>
        Public Sub New(ByVal dataTable As vwPostcodesDataSet.xPostcodesDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(m_DataTable.DataSet, vwPostcodesDataSet)
        End Sub

        ''' <summary>
        ''' Starts from a new, empty DataSet for the fills to load into.
        ''' </summary>
        Public Sub New()
            m_DataSet = New vwPostcodesDataSet()
            m_DataTable = m_DataSet.xPostcodes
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

        Public ReadOnly Property vwPostcodesDataSet() As vwPostcodesDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xPostcodesDataTable() As vwPostcodesDataSet.xPostcodesDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Filter is given to the adapter here, as in Fill and FillPage.
        ''' </summary>
        Public Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer
            Dim adapter As IvwPostcodesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwPostcodesDataAdapter()
            adapter.Filter = m_Filter
            GetRecordCount = adapter.GetRecordCount(strPostcodeNumber)
        End Function

        ''' <summary>
        ''' startRow and maxRows pass to the adapter unchanged. The page lands in m_DataSet, which
        ''' holds m_DataTable, so it shows through Item and the enumerator.
        ''' </summary>
        Public Function FillPage(ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim adapter As IvwPostcodesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwPostcodesDataAdapter()

            adapter.Filter = m_Filter
            FillPage = adapter.FillPage(m_DataSet, strPostcodeNumber, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Unpaged counterpart of FillPage for the same postcode number and filter.
        ''' </summary>
        Public Function Fill(ByVal strPostcodeNumber As String) As Integer
            Dim adapter As IvwPostcodesDataAdapter = DataAdapterFactoryProxy.Instance.GetvwPostcodesDataAdapter()

            adapter.Filter = m_Filter
            Fill = adapter.Fill(m_DataSet, strPostcodeNumber)
        End Function

#End Region

#Region " Implements "

#Region " IList "

        ''' <summary>
        ''' The setter's CType throws InvalidCastException for a value that is not a vwPostcodes.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, vwPostcodes)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwPostcodes))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwPostcodes))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwPostcodes))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwPostcodes))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            ' Add returns the count after appending, so one less is the new row's index. With 2
            ' rows already in the table, Add returns 3 and this returns 2.
            Return Add(CType(value, vwPostcodes)) - 1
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
        Default Public Property Item(ByVal index As Integer) As vwPostcodes
            Get
                Item = New vwPostcodes(m_DataTable(index))
            End Get
            Set(ByVal Value As vwPostcodes)
                m_DataTable(index).ItemArray = Value.xPostcodesRow.ItemArray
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
        Sub Insert(ByVal index As Integer, ByVal value As vwPostcodes)
            ' InsertAt appends the row when index is past the end.
            m_DataTable.Rows.InsertAt(value.xPostcodesRow, index)
        End Sub

        Sub Remove(ByVal value As vwPostcodes)
            value.xPostcodesRow.Delete()
        End Sub

        Function Contains(ByVal value As vwPostcodes) As Boolean
            Contains = (IndexOf(value) <> -1)
        End Function

        Sub Clear() Implements IList.Clear
            Dim Row As DataRow

            ' Select() returns a separate array of the current, non-Deleted rows, so deleting
            ' Added rows, which drops them from Rows, does not disturb the loop.
            For Each Row In m_DataTable.Select()
                Row.Delete()
            Next
        End Sub

        ''' <summary>
        ''' DataRow keeps reference Equals, so only the same row object matches, not a row with
        ''' equal values. A miss gives -1.
        ''' </summary>
        Function IndexOf(ByVal value As vwPostcodes) As Integer
            Dim i As Integer

            For i = 0 To m_DataTable.Count - 1
                If m_DataTable(i).Equals(value.xPostcodesRow) = True Then
                    IndexOf = i
                    Exit Function
                End If
            Next

            Return -1
        End Function

        ''' <summary>
        ''' The value is the row count after the append, not the index. IList_Add subtracts one to
        ''' get the index.
        ''' </summary>
        Function Add(ByVal value As vwPostcodes) As Integer
            m_DataTable.AddxPostcodesRow(value.xPostcodesRow)
            Add = Me.Count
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
        ''' Copies vwPostcodes wrappers, not DataRow objects.
        ''' </summary>
        Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            For i As Integer = 0 To m_DataTable.Count - 1
                ' Each slot gets a new wrapper from Item. array must hold Count slots from index
                ' on, or SetValue throws.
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
        ''' reached and Deleted rows still in Rows are visited.
        ''' </summary>
        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = -1
            Private t As vwPostcodesDataSet.xPostcodesDataTable

            Public Sub New(ByVal t As vwPostcodesDataSet.xPostcodesDataTable)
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
                    Return New vwPostcodes(CType(t.Rows(position), vwPostcodesDataSet.xPostcodesRow))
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
        Private m_DataTable As vwPostcodesDataSet.xPostcodesDataTable
        Private m_DataSet As vwPostcodesDataSet

#End Region

    End Class
End Namespace
