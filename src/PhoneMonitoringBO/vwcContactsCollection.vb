' Presents the xContacts table of a vwcContactsDataSet as a non-generic IList of vwcContacts
' wrappers and loads it for one company ID. GetRecordCount, FillPage and Fill each fetch a new
' contacts adapter from DataAdapterFactoryProxy.Instance, copy this collection's Filter onto it,
' then pass the company ID; the fill methods also pass the collection's dataset, so loaded rows
' land in the table the list reads. Index-based members go to the table's rows and each read
' builds a new wrapper. Removal uses DataRow.Delete, so loaded rows stay in the table marked
' Deleted and still count.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwcContactsCollection
        Implements IList, ICollection, IEnumerable

        ''' <summary>
        ''' A table in no dataset leaves m_DataSet as Nothing, which the fill methods pass on to the
        ''' adapter.
        ''' </summary>
        Public Sub New(ByVal dataTable As vwcContactsDataSet.xContactsDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(m_DataTable.DataSet, vwcContactsDataSet)
        End Sub

        Public Sub New()
            ' With no table given, the collection starts from its own empty dataset.
            m_DataSet = New vwcContactsDataSet
            m_DataTable = m_DataSet.xContacts
        End Sub


        Public ReadOnly Property vwcContactsDataSet() As vwcContactsDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xContactsDataTable() As vwcContactsDataSet.xContactsDataTable
            Get
                Return m_DataTable
            End Get
        End Property


        Public Function GetRecordCount( _
            ByVal intCompanyID As Long) As Integer


            Dim adapter As IvwcContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwcContactsDataAdapter()

            ' The adapter is new on every call, so the filter is copied onto it each time; set
            ' Filter before counting or filling.
            adapter.Filter = m_Filter
            Return adapter.GetRecordCount( _
                intCompanyID)

        End Function

        ''' <summary>
        ''' startRow and maxRows are passed unchanged; the adapter decides what they select and what
        ''' the result counts.
        ''' </summary>
        Public Function FillPage( _
            ByVal intCompanyID As Long, _
            ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

            Dim adapter As IvwcContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwcContactsDataAdapter()

            adapter.Filter = m_Filter

            ' The adapter fills m_DataSet, whose table this list reads.
            Return adapter.FillPage(m_DataSet, intCompanyID, startRow, maxRows)

        End Function

        Public Function Fill( _
            ByVal intCompanyID As Long) As Integer

            Dim adapter As IvwcContactsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwcContactsDataAdapter()

            adapter.Filter = m_Filter

            Return adapter.Fill(m_DataSet, intCompanyID)

        End Function

        ''' <summary>
        ''' Starts as Nothing; a change reaches the adapter only on the next count or fill.
        ''' </summary>
        Private m_Filter As String
        Public Property Filter() As String
            Get
                Return m_Filter
            End Get
            Set(ByVal Value As String)
                m_Filter = Value
            End Set
        End Property

        Private m_DataTable As vwcContactsDataSet.xContactsDataTable
        Private m_DataSet As vwcContactsDataSet

        ''' <summary>
        ''' Reachable only through IList; the setter's cast throws InvalidCastException for anything
        ''' but vwcContacts.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, vwcContacts)
            End Set
        End Property

        ''' <summary>
        ''' These IList members cast and forward; another type throws, and Nothing fails once the
        ''' typed method reads its row.
        ''' </summary>
        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwcContacts))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwcContacts))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwcContacts))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwcContacts))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwcContacts))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new wrapper over the stored row, so two reads of one index are
        ''' different objects over one row.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As vwcContacts

            Get
                Return New vwcContacts(m_DataTable(index))
            End Get

            Set(ByVal Value As vwcContacts)
                ' Copies every column value, ContactID included, into the existing row; the given
                ' row is not added here.
                m_DataTable(index).ItemArray = Value.xContactsRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' A loaded row stays at this index marked Deleted; only an added, unaccepted row
            ' leaves and shifts later rows down.
            m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The row must be created from this table and not yet added, since a DataRow cannot move
        ''' between tables.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As vwcContacts)
            ' Inserts the row at index.
            m_DataTable.Rows.InsertAt(value.xContactsRow, index)
        End Sub

        Public Sub Remove(ByVal value As vwcContacts)
            ' Deletes the wrapper's row with no check that it belongs to this table.
            value.xContactsRow.Delete()
        End Sub

        Public Function Contains(ByVal value As vwcContacts) As Boolean
            Return (Me.IndexOf(value) <> -1)
        End Function

        Public Sub Clear() Implements IList.Clear
            Dim r As DataRow
            Dim i As Integer
            ' Runs backward because deleting an added row shifts later rows down. With rows A, B,
            ' C all new, a forward loop deletes A, then C, then fails on index 2.
            For i = m_DataTable.Count - 1 To 0 Step -1
                r = m_DataTable(i)
                r.Delete()
            Next
        End Sub

        Public Function IndexOf(ByVal value As vwcContacts) As Integer
            Dim i As Integer
            For i = 0 To m_DataTable.Count - 1
                ' DataRow does not override Equals, so only the same row object matches.
                If m_DataTable(i).Equals(value.xContactsRow) Then
                    return i
                End If
            Next
            return -1

        End Function

        Public Function Add(ByVal value As vwcContacts) As Integer
            ' As with Insert, the row must come from this table and not already be in it.
            m_DataTable.AddxContactsRow(value.xContactsRow)
            ' Returns the new row's index: 0 rows before gives 0.
            Return Count - 1
        End Function


        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                ' Includes rows marked Deleted.
                Return m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            For i As Integer = 0 To m_DataTable.Count - 1
                ' Writes vwcContacts wrappers; if the array has no room for Count elements from
                ' index, SetValue throws after earlier elements were written.
                array.SetValue(Me.Item(i), index + i)
            Next
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                ' The collection itself is returned; nothing in this class locks on it.
                Return Me
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return new CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = - 1
            Private t As vwcContactsDataSet.xContactsDataTable

            Public Sub New(ByVal t As vwcContactsDataSet.xContactsDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' Rows.Count is read each time; after MoveNext returns False, position stays on
                ' the last row.
                If (position < t.Rows.Count - 1) Then
                    position += 1
                    Return true
                End If
                Return false
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

            Public ReadOnly Property Current() as Object Implements IEnumerator.Current
                Get
                    ' Before the first MoveNext, position -1 makes this throw; otherwise each read
                    ' builds a new wrapper, for rows marked Deleted too.
                    Return New vwcContacts(CType(t.Rows(position), vwcContactsDataSet.xContactsRow))
                End Get
            End Property
        End Class


    End Class

End Namespace
