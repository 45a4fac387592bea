' Shows a status table as an IList of xStatus wrappers and moves its dataset to and from the store
' through an adapter from DataAdapterFactoryProxy. Every list member acts on m_DataTable directly,
' rows are never copied, and each read wraps its row afresh. Rows arrive through Fill or FillPage,
' change in memory through the list members, and are saved only when Update runs.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO


    Public Class xStatusCollection
        Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

        ''' <summary>
        ''' The single table behind every list member; Count and indexes track it, including unsent
        ''' rows marked Deleted.
        ''' </summary>
        Private m_DataTable As xStatusDataSet.xStatusDataTable
        ''' <summary>
        ''' Handed whole to the adapter, so its other tables and pending changes go with each Fill,
        ''' FillPage or Update.
        ''' </summary>
        Private m_DataSet As xStatusDataSet

        ''' <summary>
        ''' Uses the given table directly, so changes are visible to every holder of it; the dataset
        ''' comes from the table and is Nothing if there is none.
        ''' </summary>
        Public Sub New(ByVal dataTable As xStatusDataSet.xStatusDataTable)
            m_DataTable = dataTable
            m_DataSet = m_DataTable.DataSet
        End Sub

        ''' <summary>
        ''' Creates an empty dataset, so Count is 0 until rows are loaded or added.
        ''' </summary>
        Public Sub New()
            m_DataSet = New xStatusDataSet()
            m_DataTable = m_DataSet.xStatus
        End Sub

        ''' <summary>
        ''' The row is detached, so it counts and saves only after Add or Insert.
        ''' </summary>
        Public Function NewxStatus() As xStatus
            Return New xStatus(m_DataTable.NewxStatusRow())
        End Function


        ''' <summary>
        ''' Finds only loaded rows, by primary key; keys held only in the store return Nothing.
        ''' </summary>
        Public Function FindByStatusID(ByVal _StatusID As Int64) As xStatus

            Dim dataRow As xStatusDataSet.xStatusRow
            dataRow = m_DataTable.FindByStatusID(_StatusID)

            If (dataRow Is Nothing) Then
                Return Nothing
            Else
                Return New xStatus(dataRow)
            End If
        End Function

        Public ReadOnly Property xStatusDataSet() As xStatusDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xStatusDataTable() As xStatusDataSet.xStatusDataTable
            Get
                Return m_DataTable
            End Get
        End Property

        ''' <summary>
        ''' Gets a new adapter per call and sends the whole dataset, writing all pending changes
        ''' together and returning the adapter's result.
        ''' </summary>
        Public Function Update() As Integer
            Dim DA As IxStatusDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatusDataAdapter()

            Return DA.Update(m_DataSet)
        End Function

        ' ----------------------------------------------------------------------------------
        ' Returns the number of records in the data store
        ' ----------------------------------------------------------------------------------
        Public Function GetRecordCount() As Integer

            Dim DA As IxStatusDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatusDataAdapter()

            Return DA.GetRecordCount()
        End Function

        ' ----------------------------------------------------------------------------------
        ' Fills the dataset with a page of data as specified by the starting row 
        ' and maximum number of rows to fetch
        ' ----------------------------------------------------------------------------------
        Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim DA As IxStatusDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatusDataAdapter()

            ' Pages load into the table the indexer reads; startRow and maxRows go to the adapter
            ' unchecked.
            Return DA.FillPage(m_DataSet, startRow, maxRows)
        End Function

        ' ----------------------------------------------------------------------------------
        ' Fills the dataset with all data
        ' ----------------------------------------------------------------------------------
        Public Function Fill() As Integer
            Dim DA As IxStatusDataAdapter
            DA = DataAdapterFactoryProxy.Instance.GetxStatusDataAdapter()

            ' Fills the dataset behind the list, so its items show the loaded rows right away.
            Return DA.Fill(m_DataSet)
        End Function

        '*****************************************************************************
        '       GENERATED CODE
        '
        'The following methods are strongly typed implementations of the the IList, 
        'ICollection, and IEnumerable interfaces. These methods include strongly 
        'typed Items, Add, Remove, etc and forward the requests to the non-strongly 
        'typed DataTable object. 
        '*****************************************************************************
#Region "GENERATED CODE"

        ''' <summary>
        ''' Object-typed members cast with CType and call the typed ones; a wrong type throws
        ''' InvalidCastException before any change.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me(index)
            End Get
            Set(ByVal Value As Object)
                Me(index) = CType(Value, xStatus)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Insert(index, CType(value, xStatus))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            Remove(CType(value, xStatus))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Contains(CType(value, xStatus))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return IndexOf(CType(value, xStatus))
        End Function
        Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return Add(CType(value, xStatus))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Each read makes a new wrapper, so reads of one index are unequal objects over the same
        ''' row; IndexOf compares rows instead.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As xStatus
            Get
                Return New xStatus(m_DataTable(index))
            End Get
            Set(ByVal Value As xStatus)
                ' Value's field values are copied into the row at index, which keeps its identity
                ' and change state; Value's own row is never added. Out-of-range indexes throw.
                m_DataTable(index).ItemArray = Value.xStatusRow.ItemArray
            End Set
        End Property

        ''' <summary>
        ''' A stored row is marked Deleted and kept in the table until changes are accepted, so
        ''' indexes hold until Update; a row added since loading is dropped immediately.
        ''' </summary>
        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' Takes only a detached row from this table, such as one from NewxStatus; an index past
        ''' the end appends.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As xStatus)
            ' The row goes in at the given index.
            m_DataTable.Rows.InsertAt(value.xStatusRow, index)
        End Sub

        ''' <summary>
        ''' Deletes the row without checking membership in this collection, following RemoveAt's
        ''' rules.
        ''' </summary>
        Public Sub Remove(ByVal value As xStatus)
            value.xStatusRow.Delete()
        End Sub

        ''' <summary>
        ''' Runs IndexOf, so it scans up to every row.
        ''' </summary>
        Public Function Contains(ByVal value As xStatus) As Boolean
            Return (IndexOf(value) <> -1)
        End Function

        ''' <summary>
        ''' Clearing removes rows from memory without marking them Deleted, so Update deletes
        ''' nothing stored; use RemoveAt or Remove for that.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            Me.xStatusDataTable.Clear()
        End Sub

        ''' <summary>
        ''' Rows match by reference, not by values, so a copy with equal values gives -1. If value
        ''' wraps the third of five rows, the result is 2. Nothing as value throws on
        ''' value.xStatusRow.
        ''' </summary>
        Public Function IndexOf(ByVal value As xStatus) As Integer
            Dim i As Integer
            For i = 0 To m_DataTable.Count - 1
                If (m_DataTable(i).Equals(value.xStatusRow)) Then
                    Return i
                End If
            Next i
            Return -1
        End Function

        ''' <summary>
        ''' Appends, so the new index is Count - 1: five rows become six and 5 is returned. An
        ''' attached row or one from another table throws.
        ''' </summary>
        Public Function Add(ByVal value As xStatus) As Integer
            m_DataTable.AddxStatusRow(value.xStatusRow)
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

        ''' <summary>
        ''' Rows marked Deleted and not yet sent are included.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_DataTable.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            ' Copies xStatus wrappers, not the raw typed rows, so the array must accept xStatus
            ' values.
            Dim i As Integer
            ' Writes Count slots from index; if the array runs out, SetValue throws after the
            ' earlier slots are set.
            For i = 0 To m_DataTable.Count - 1
                array.SetValue(Me(i), index + i)
            Next i
        End Sub

        ''' <summary>
        ''' Callers lock on this object; nothing here locks, as IsSynchronized returning False
        ''' indicates.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Enumeration reads the live table, not a snapshot.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New CollectionEnumerator(m_DataTable)
        End Function

        ''' <summary>
        ''' Moves by position with no change check; MoveNext rereads the row count each call, so
        ''' rows added mid-loop are visited and removals shift positions.
        ''' </summary>
        Private Class CollectionEnumerator
            Implements IEnumerator

            ''' <summary>
            ''' -1 marks the spot before the first row; Current read there indexes row -1 and
            ''' throws.
            ''' </summary>
            Private position As Integer = -1
            Private t As xStatusDataSet.xStatusDataTable
            Public Sub New(ByVal t As xStatusDataSet.xStatusDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                ' With two rows, two calls return True at positions 0 and 1, and the third returns
                ' False since 1 < 1 fails; an empty table returns False at once.
                If (position < t.Rows.Count - 1) Then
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
                    ' A fresh wrapper per read, rows marked Deleted included.
                    Return New xStatus(CType(t.Rows(position), xStatusDataSet.xStatusRow))
                End Get
            End Property

        End Class
#End Region


    End Class


End Namespace
