' Presents the rows of a typed all-user-stats data table as a non-generic list of vwAllUserStats
' wrappers, and fills that table through an adapter from DataAdapterFactoryProxy. Unlike the
' filtered collections, it passes no filter or search values, only optional paging. Reads build a
' new wrapper around an existing row, and changes act directly on the table, which is the only
' shared state. The IList_ members cast Object arguments to vwAllUserStats and forward to the
' typed overloads.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections
Namespace PhoneMonitoringBO
    Public Class vwAllUserStatsCollection
        Implements IList, ICollection, IEnumerable

#Region "Member Variables"
        Private m_DataTable As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsDataTable
        Private m_DataSet As PhoneMonitoringBF.vwAllUserStatsDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Uses the given table as is. m_DataSet is taken from the table's DataSet, and it is
        ''' Nothing when the table belongs to none.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsDataTable)
            m_DataTable = dataTable
            m_DataSet = CType(dataTable.DataSet, PhoneMonitoringBF.vwAllUserStatsDataSet)
        End Sub

        ''' <summary>
        ''' Builds a private data set, so the collection begins empty until Fill or FillPage runs.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAllUserStatsDataSet
            m_DataTable = m_DataSet.vwAllUserStats
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property vwAllUserStatsDataSet() As PhoneMonitoringBF.vwAllUserStatsDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property vwAllUserStatsDataTable() As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsDataTable
            Get
                Return m_DataTable
            End Get
        End Property

#End Region

#Region "Fill Method"
        ''' <summary>
        ''' Fetches a fresh adapter and returns whatever count it reports. No filter is set here
        ''' because this adapter is given none.
        ''' </summary>
        Public Function GetRecordCount() As Integer
            Dim da As PhoneMonitoringBF.IvwAllUserStatsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAllUserStatsDataAdapter
            Return da.GetRecordCount()
        End Function

        ''' <summary>
        ''' Fills one page into m_DataSet, and therefore into m_DataTable. startRow and maxRows are
        ''' passed through unchanged.
        ''' </summary>
        Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IvwAllUserStatsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAllUserStatsDataAdapter
            Return da.FillPage(m_DataSet, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Loads without paging limits into the same data set and returns the adapter's result
        ''' unchanged.
        ''' </summary>
        Public Function Fill() As Integer
            Dim da As PhoneMonitoringBF.IvwAllUserStatsDataAdapter = DataAdapterFactoryProxy.Instance.GetvwAllUserStatsDataAdapter
            Return da.Fill(m_DataSet)
        End Function

#End Region

#Region "IList Implementation"
        ''' <summary>
        ''' Private, so only IList callers reach it. A value that is not a vwAllUserStats makes the
        ''' CType throw.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal Value As Object)
                Item(index) = CType(Value, vwAllUserStats)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Insert(index, CType(value, vwAllUserStats))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Remove(CType(value, vwAllUserStats))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Contains(CType(value, vwAllUserStats))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return IndexOf(CType(value, vwAllUserStats))
        End Function

        ''' <summary>
        ''' Add returns the new Count, so subtracting 1 gives the new row's index. With 3 rows
        ''' present, Add returns 4 and this returns 3.
        ''' </summary>
        Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Add(CType(value, vwAllUserStats)) - 1
        End Function

        ''' <summary>
        ''' The getter wraps the row at index in a new object on each call. The setter copies column
        ''' values into the existing row, leaving the value's row untouched and marking the table
        ''' row modified.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As vwAllUserStats
            Get
                Return New vwAllUserStats(m_DataTable(index))
            End Get
            Set(ByVal Value As vwAllUserStats)
                m_DataTable(index).ItemArray = Value.vwAllUserStatsRow.ItemArray
            End Set
        End Property

        ''' <summary>
        ''' A row added since the last accept disappears at once. A loaded row remains, marked
        ''' deleted, so Count may stay the same.
        ''' </summary>
        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            m_DataTable(index).Delete()
        End Sub
        ''' <summary>
        ''' Inserts the row at index.
        ''' </summary>
        Overloads Sub Insert(ByVal index As Integer, ByVal value As vwAllUserStats)
            m_DataTable.Rows.InsertAt(value.vwAllUserStatsRow, index)
        End Sub
        Overloads Sub Remove(ByVal value As vwAllUserStats)
            ' Acts on the value's own row, without checking that the row belongs to this table.
            value.vwAllUserStatsRow.Delete()
        End Sub
        Overloads Function Contains(ByVal value As vwAllUserStats) As Boolean
            Return (Not IndexOf(value) = -1)
        End Function
        ''' <summary>
        ''' Runs backward so that rows removed outright by Delete do not shift the rows still to be
        ''' visited.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            Dim o As DataRow
            For i As Integer = m_DataTable.Rows.Count - 1 To 0 Step -1
                o = m_DataTable.Rows(i)
                o.Delete()
            Next
        End Sub

        ''' <summary>
        ''' Compares row references, not data, so only a wrapper around the very same row is found.
        ''' Example: a value wrapping the row at index 2 returns 2, and a row not in the table
        ''' returns -1.
        ''' </summary>
        Overloads Function IndexOf(ByVal value As vwAllUserStats) As Integer
            Dim i As Integer = 0
            Dim c As Integer = m_DataTable.Count - 1
            For i = 0 To c
                If m_DataTable(i).Equals(value.vwAllUserStatsRow) Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' The table accepts only a row created by itself that has not yet been added. The return
        ''' value is the Count after adding, one more than the new row's index.
        ''' </summary>
        Overloads Function Add(ByVal value As vwAllUserStats) As Integer
            m_DataTable.AddvwAllUserStatsRow(value.vwAllUserStatsRow)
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
        ''' Includes rows that are marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' The array receives vwAllUserStats wrappers, not DataRow objects.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Element i goes to array position index + i, so the array needs at least index +
            ' Count slots, or SetValue throws.
            For i As Integer = 0 To m_DataTable.Count - 1
                array.SetValue(Item(i), index + i)
            Next
        End Sub

        ''' <summary>
        ''' Returns the collection itself for callers that lock around shared use. IsSynchronized
        ''' reports False.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

#End Region

#Region "IEnumerable Implementation"
        ''' <summary>
        ''' Returns a new enumerator bound to the live table.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New CollectionEnumerator(m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator

            Private position As Integer = -1
            Private t As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' Checks the current Rows.Count on each call, so the walk follows rows added or
                ' removed during enumeration. Example: with 0 rows, the first call returns False.
                If (position < t.Rows.Count - 1) Then
                    position += 1
                    Return True
                Else
                    Return False
                End If
            End Function

            Public ReadOnly Property Current() As Object Implements IEnumerator.Current
                Get
                    ' Creates a new wrapper on each read. A position of -1, or one past the end,
                    ' makes Rows throw.
                    Return New vwAllUserStats(CType(t.Rows(position), PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsRow))
                End Get
            End Property

            Public Sub Reset() Implements IEnumerator.Reset
                position = -1
            End Sub

        End Class

#End Region

    End Class
End Namespace
