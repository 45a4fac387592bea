' Models error-log rows in two layers. xErrorLoggingCollection exposes a typed table as an IList
' of xErrorLogging wrappers and fills it all at once, by page, or through adapter methods keyed by
' a user ID. xErrorLogging wraps one row and loads, saves or deletes it on its own. Every list
' operation goes straight to the shared table, and every database call fetches an adapter from
' DataAdapterFactoryProxy.Instance. Rows start detached, join the table through Add, Insert or the
' entity's Update, and deletions stay pending in the DataSet until an Update.
Imports System.Data
Imports System.Collections
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBO

    '''<summary>
    ''' Collection class for xErrorLogging
    '''</summary>
    Public Class xErrorLoggingCollection

        Implements IList

#Region "Fields & Properties"
        ''' <summary>
        ''' The table lives inside the DataSet, so both fields describe the same rows; the adapters
        ''' fill and save the DataSet.
        ''' </summary>
        Private m_DataTable As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingDataTable
        Private m_DataSet As PhoneMonitoringBF.xErrorLoggingDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' The table is used in place; its DataSet must be an xErrorLoggingDataSet, or CType throws
        ''' InvalidCastException.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingDataTable)

            Me.m_DataTable = dataTable
            Me.m_DataSet = CType(Me.m_DataTable.DataSet, PhoneMonitoringBF.xErrorLoggingDataSet)

        End Sub

        ''' <summary>
        ''' Starts empty; Count stays 0 until one of the fill methods or Add runs.
        ''' </summary>
        Public Sub New()
            Me.m_DataSet = New PhoneMonitoringBF.xErrorLoggingDataSet
            Me.m_DataTable = Me.m_DataSet.xErrorLogging

        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' The row follows this table's schema but stays detached and uncounted until Add or
        ''' Insert.
        ''' </summary>
        Public Function NewxErrorLogging() As xErrorLogging
            Return New xErrorLogging(Me.m_DataTable.NewxErrorLoggingRow)
        End Function

        ''' <summary>
        ''' An in-memory lookup on loaded rows only; a missing key gives Nothing instead of an
        ''' exception.
        ''' </summary>
        Public Function FindByLogId(ByVal _LogId As Long) As xErrorLogging
            Dim dr As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingRow
            dr = Me.m_DataTable.FindByLogId(_LogId)
            If dr Is Nothing Then
                Return Nothing
            Else
                Return New xErrorLogging(dr)
            End If
        End Function

#End Region

#Region "Properties"
        Public ReadOnly Property xErrorLoggingDataSet() As PhoneMonitoringBF.xErrorLoggingDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        Public ReadOnly Property xErrorLoggingDataTable() As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingDataTable
            Get
                Return Me.m_DataTable
            End Get
        End Property
#End Region

#Region "Database Access Method"
        ''' <summary>
        ''' Everything pending in m_DataSet goes to the adapter in one call, including rows marked
        ''' deleted by Remove, RemoveAt or Clear.
        ''' </summary>
        Public Function Update() As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            Update = da.Update(Me.m_DataSet)
        End Function

        Public Function GetRecordCount() As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            ' Asks the adapter and leaves m_DataSet untouched, so the result need not match Count.
            GetRecordCount = da.GetRecordCount()
        End Function

        Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            FillPage = da.FillPage(Me.m_DataSet, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Like GetRecordCount, this queries the adapter without touching m_DataSet.
        ''' </summary>
        Public Function GetRecordCountByUserID(ByVal userID As Long) As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            GetRecordCountByUserID = da.GetRecordCountByUserID(userID)
        End Function

        ''' <summary>
        ''' Combines the user filter with paging; userID, startRow and maxRows reach the adapter
        ''' unchanged, and the loaded rows land in m_DataSet.
        ''' </summary>
        Public Function FillPageByUserID(ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            FillPageByUserID = da.FillPageByUserID(Me.m_DataSet, userID, startRow, maxRows)
        End Function

        ''' <summary>
        ''' m_DataSet is not cleared first, so whether rows from earlier fills remain is up to the
        ''' adapter.
        ''' </summary>
        Public Function FillByUserID(ByVal userID As Long) As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            FillByUserID = da.FillByUserID(Me.m_DataSet, userID)
        End Function

        Public Function Fill() As Integer
            Dim da As PhoneMonitoringBF.IxErrorLoggingDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter()
            Fill = da.Fill(Me.m_DataSet)
        End Function
#End Region

#Region "Implements IList"
        ' Implements IList
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return Me.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.Item(index) = CType(Value, xErrorLogging)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Me.Insert(index, CType(value, xErrorLogging))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            Me.Remove(CType(value, xErrorLogging))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Me.Contains(CType(value, xErrorLogging))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return Me.IndexOf(CType(value, xErrorLogging))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            ' Add returns the new Count, so one is taken off to give IList callers the index:
            ' adding to 5 rows, Add returns 6 and this returns 5.
            Return Me.Add(CType(value, xErrorLogging)) - 1
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As xErrorLogging
            Get
                ' Each read wraps the row anew, so the same index never yields the same wrapper
                ' object twice.
                Return New xErrorLogging(Me.m_DataTable(index))
            End Get
            Set(ByVal Value As xErrorLogging)
                ' Overwrites every column of the row at index, key included, with the given
                ' wrapper's values.
                Me.m_DataTable(index).ItemArray = Value.xErrorLoggingRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            ' Indexes include rows marked Deleted; rows added since loading vanish on Delete,
            ' shifting later indexes down.
            Me.m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The value goes in at the given index.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As xErrorLogging)
            ' Requires a detached row made by this table; an index past the end appends.
            Me.m_DataTable.Rows.InsertAt(value.xErrorLoggingRow, index)
        End Sub

        Public Sub Remove(ByVal value As xErrorLogging)
            Dim dr As DataRow
            dr = value.xErrorLoggingRow
            ' Deletes through the row, without checking that it is in this table.
            dr.Delete()
        End Sub

        Public Function Contains(ByVal value As xErrorLogging) As Boolean
            Return Not (Me.IndexOf(value) = -1)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            Dim ie As IEnumerator
            ' Copying Rows into an ArrayList first lets Delete remove Added rows from the table
            ' without breaking the loop; rows already marked deleted are in the copy too.
            ie = New ArrayList(Me.m_DataTable.Rows).GetEnumerator()
            Dim dr As DataRow
            While ie.MoveNext()
                dr = CType(ie.Current, DataRow)
                dr.Delete()
            End While

            If TypeOf (ie) Is IDisposable Then
                DirectCast(ie, IDisposable).Dispose()
            End If
        End Sub

        Public Function IndexOf(ByVal value As xErrorLogging) As Integer
            Dim idx As Integer
            For idx = 0 To Me.m_DataTable.Count - 1
                ' Compares row references, so only the exact row object gives a match.
                If Me.m_DataTable.Item(idx).Equals(value.xErrorLoggingRow) Then
                    Return idx
                End If
            Next
            Return -1
        End Function

        Public Function Add(ByVal value As xErrorLogging) As Integer
            Me.m_DataTable.AddxErrorLoggingRow(value.xErrorLoggingRow)
            ' Returns Count after adding, one past the new row's index; IList_Add subtracts the
            ' one.
            Return (Me.Count)
        End Function

#End Region

#Region "Implements ICollection"

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                ' Rows marked deleted are counted until Update.
                Return Me.m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies xErrorLogging wrappers, not DataRow objects.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Dim idx As Integer
            For idx = 0 To Me.m_DataTable.Count - 1
                ' The array must have at least index + Count elements, else SetValue throws.
                array.SetValue(Me.Item(idx), index + idx)
            Next
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                ' Returns the collection as its lock object; nothing in this class locks it.
                Return Me
            End Get
        End Property
#End Region

#Region "Implements IEnumerator"
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return New CollectionEnumerator(Me.m_DataTable)
        End Function

        Private Class CollectionEnumerator
            Implements IEnumerator
            Private position As Integer = -1
            Private t As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                ' Reads the live row count on each call, so the enumerator also reaches rows
                ' appended meanwhile.
                If (position < (t.Rows.Count - 1)) Then
                    position += 1
                    Return True
                Else
                    Return False
                End If
            End Function

            Public Sub Reset() Implements System.Collections.IEnumerator.Reset
                position = -1
            End Sub

            Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    ' position is -1 before the first MoveNext, so reading Current then throws.
                    Return New xErrorLogging(CType(Me.t.Rows(position), PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingRow))
                End Get
            End Property

        End Class

#End Region

    End Class

    ''' <summary>
    ''' Wraps one error-log row: its properties read and write the row directly, and m_DataSet is
    ''' the DataSet that Update passes to the adapter.
    ''' </summary>
    Public Class xErrorLogging

#Region "Fields & Properties"
        Private m_DataRow As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingRow
        Private m_DataSet As PhoneMonitoringBF.xErrorLoggingDataSet
#End Region

#Region "Constructors"

        ''' <summary>
        ''' Takes the row's DataSet, so a wrapper from the collection saves through the collection's
        ''' DataSet.
        ''' </summary>
        Public Sub New(ByVal dataRow As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingRow)
            MyBase.New()
            Me.m_DataRow = dataRow
            Me.m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.xErrorLoggingDataSet)
        End Sub

        ''' <summary>
        ''' Own DataSet with a detached row; the row enters the table only on Update.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.m_DataSet = New PhoneMonitoringBF.xErrorLoggingDataSet
            Me.m_DataRow = Me.m_DataSet.xErrorLogging.NewxErrorLoggingRow()
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property xErrorLoggingDataSet() As PhoneMonitoringBF.xErrorLoggingDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        Public ReadOnly Property xErrorLoggingRow() As PhoneMonitoringBF.xErrorLoggingDataSet.xErrorLoggingRow
            Get
                Return Me.m_DataRow
            End Get
        End Property

#End Region

#Region "Database Access Method"

        ''' <summary>
        ''' Swaps in a new DataSet and leaves any earlier shared one behind; index 0 throws
        ''' IndexOutOfRangeException if no row was loaded for the ID.
        ''' </summary>
        Public Sub Fill(ByVal _LogId As Long)
            Me.m_DataSet = New PhoneMonitoringBF.xErrorLoggingDataSet
            DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter.Fill(Me.m_DataSet, _LogId)
            Me.m_DataRow = Me.m_DataSet.xErrorLogging(0)
        End Sub

        Public Sub Update()
            ' Adding a detached row first makes it part of what the adapter saves.
            If Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataSet.xErrorLogging.AddxErrorLoggingRow(Me.m_DataRow)
            End If
            ' The entire DataSet goes to the adapter, so other rows' changes go too when it is
            ' shared with a collection.
            DataAdapterFactoryProxy.Instance.GetxErrorLoggingDataAdapter.Update(Me.m_DataSet)
            ' If the adapter left this row detached, the object points at the table's first row
            ' afterwards. With an empty table the old reference is kept.
            If Me.m_DataSet.xErrorLogging.Rows.Count > 0 AndAlso Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataRow = Me.m_DataSet.xErrorLogging(0)
            End If
        End Sub

        Public Sub Delete()
            If Not Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataRow.Delete()
                ' The state after Delete tells which case applied: a row never saved is removed
                ' and turns Detached, so there is nothing to send, while a stored row is marked
                ' Deleted and Update sends it.
                If Not Me.m_DataRow.RowState = DataRowState.Detached Then
                    Update()
                End If
            End If
        End Sub

#End Region

#Region "Known Public Properties"

        Public ReadOnly Property LogId() As Long
            Get
                Return Me.m_DataRow.LogId
            End Get
        End Property

        ''' <summary>
        ''' Setters only change the row in memory; nothing reaches the database until Update.
        ''' </summary>
        Public Property LogDescription() As Integer

            Get
                Return Me.m_DataRow.LogDescription
            End Get

            Set(ByVal value As Integer)
                Me.m_DataRow.LogDescription = value
            End Set

        End Property

        Public Property LogDate() As Date

            Get
                Return Me.m_DataRow.LogDate
            End Get

            Set(ByVal value As Date)
                Me.m_DataRow.LogDate = value
            End Set

        End Property

        Public Property UserID() As Long

            Get
                Return Me.m_DataRow.UserID
            End Get

            Set(ByVal value As Long)
                Me.m_DataRow.UserID = value
            End Set

        End Property

#End Region

    End Class

End Namespace
