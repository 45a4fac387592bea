' Gives department rows two object forms: xDepartmentCollection exposes a typed department table
' as an IList of xDepartment wrappers, and xDepartment wraps one row with typed properties and its
' own Fill, Update and Delete. Both work on a DataSet shared with their rows and reach the
' database only through adapters from DataAdapterFactoryProxy.Instance. A wrapper handed out by
' the collection shares the collection's DataSet, so its Update sends every pending change in that
' DataSet. xDepartment.Fill swaps in a new DataSet and breaks that link. Rows start detached and
' join a table through Add, Insert or the entity's Update.
Imports System.Data
Imports System.Collections
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBO

    '''<summary>
    ''' Collection class for xDepartment
    '''</summary>
    Public Class xDepartmentCollection

        Implements IList

#Region "Fields & Properties"
        ''' <summary>
        ''' Both fields name the same data: the table is the one inside m_DataSet, and the adapters
        ''' fill and save the DataSet.
        ''' </summary>
        Private m_DataTable As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentDataTable
        Private m_DataSet As PhoneMonitoringBF.xDepartmentDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' No copy is made; the table's DataSet must be an xDepartmentDataSet, or CType throws
        ''' InvalidCastException.
        ''' </summary>
        Public Sub New(ByVal dataTable As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentDataTable)

            Me.m_DataTable = dataTable
            Me.m_DataSet = CType(Me.m_DataTable.DataSet, PhoneMonitoringBF.xDepartmentDataSet)

        End Sub

        ''' <summary>
        ''' Starts empty; Count stays 0 until a fill method or Add runs.
        ''' </summary>
        Public Sub New()
            Me.m_DataSet = New PhoneMonitoringBF.xDepartmentDataSet
            Me.m_DataTable = Me.m_DataSet.xDepartment

        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' The wrapper holds a detached row of this table; it stays outside Count until Add, Insert
        ''' or the wrapper's own Update adds it here.
        ''' </summary>
        Public Function NewxDepartment() As xDepartment
            Return New xDepartment(Me.m_DataTable.NewxDepartmentRow)
        End Function

        ''' <summary>
        ''' Searches loaded rows by primary key, with no database call; Nothing when the key is
        ''' absent.
        ''' </summary>
        Public Function FindByDepartmentID(ByVal _DepartmentID As Long) As xDepartment
            Dim dr As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentRow
            dr = Me.m_DataTable.FindByDepartmentID(_DepartmentID)
            If dr Is Nothing Then
                Return Nothing
            Else
                Return New xDepartment(dr)
            End If
        End Function

#End Region

#Region "Properties"
        Public ReadOnly Property xDepartmentDataSet() As PhoneMonitoringBF.xDepartmentDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        Public ReadOnly Property xDepartmentDataTable() As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentDataTable
            Get
                Return Me.m_DataTable
            End Get
        End Property
#End Region

#Region "Database Access Method"
        ''' <summary>
        ''' Rows removed through this list reach the adapter only here, as part of the whole
        ''' DataSet.
        ''' </summary>
        Public Function Update() As Integer
            Dim da As PhoneMonitoringBF.IxDepartmentDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDepartmentDataAdapter()
            Update = da.Update(Me.m_DataSet)
        End Function

        Public Function GetRecordCount() As Integer
            Dim da As PhoneMonitoringBF.IxDepartmentDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDepartmentDataAdapter()
            GetRecordCount = da.GetRecordCount()
        End Function

        ''' <summary>
        ''' Loads into m_DataSet; startRow and maxRows are passed to the adapter unchanged.
        ''' </summary>
        Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
            Dim da As PhoneMonitoringBF.IxDepartmentDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDepartmentDataAdapter()
            FillPage = da.FillPage(Me.m_DataSet, startRow, maxRows)
        End Function

        Public Function Fill() As Integer
            Dim da As PhoneMonitoringBF.IxDepartmentDataAdapter
            da = DataAdapterFactoryProxy.Instance.GetxDepartmentDataAdapter()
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
                Me.Item(index) = CType(Value, xDepartment)
            End Set
        End Property

        Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Me.Insert(index, CType(value, xDepartment))
        End Sub

        Public Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            Me.Remove(CType(value, xDepartment))
        End Sub

        Public Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Me.Contains(CType(value, xDepartment))
        End Function

        Public Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return Me.IndexOf(CType(value, xDepartment))
        End Function

        Public Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            ' Add already returns the index here, so it is passed on as is: with 3 rows, the added
            ' row sits at index 3 and 3 is returned.
            Return Me.Add(CType(value, xDepartment))
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As xDepartment
            Get
                ' Each read wraps the row anew; the wrapper shares this collection's DataSet, so
                ' its own Update saves the whole collection.
                Return New xDepartment(Me.m_DataTable(index))
            End Get
            Set(ByVal Value As xDepartment)
                ' Overwrites every column of the row at index, key included; the passed wrapper's
                ' row stays where it was.
                Me.m_DataTable(index).ItemArray = Value.xDepartmentRow.ItemArray
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            ' The index includes rows already marked Deleted; a row added since loading is dropped
            ' by Delete, shifting the following indexes down by one.
            Me.m_DataTable(index).Delete()
        End Sub

        ''' <summary>
        ''' The value goes in at the given index.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As xDepartment)
            ' InsertAt needs a detached row created by this table; an index beyond the last row
            ' appends.
            Me.m_DataTable.Rows.InsertAt(value.xDepartmentRow, index)
        End Sub

        Public Sub Remove(ByVal value As xDepartment)
            Dim dr As DataRow
            dr = value.xDepartmentRow
            ' Works on the row directly, with no lookup in this table.
            dr.Delete()
        End Sub

        Public Function Contains(ByVal value As xDepartment) As Boolean
            Return Not (Me.IndexOf(value) = -1)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            Dim ie As IEnumerator
            ' The ArrayList is a copy of Rows, so Delete removing Added rows from the table does
            ' not break the loop; unlike a Select() snapshot, the copy also holds rows already
            ' marked deleted.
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

        Public Function IndexOf(ByVal value As xDepartment) As Integer
            Dim idx As Integer
            For idx = 0 To Me.m_DataTable.Count - 1
                ' Matches by object reference, since DataRow does not override Equals; an
                ' equal-valued but separate row is not found.
                If Me.m_DataTable.Item(idx).Equals(value.xDepartmentRow) Then
                    Return idx
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The row must be made by this table's NewxDepartment. Returns the added row's index, one
        ''' less than the new Count.
        ''' </summary>
        Public Function Add(ByVal value As xDepartment) As Integer
            Me.m_DataTable.AddxDepartmentRow(value.xDepartmentRow)
            ' From 3 rows the new Count is 4, so 3 is returned, and IList_Add passes it on
            ' unchanged.
            Return (Me.Count - 1)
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
                ' Includes rows marked deleted but not yet saved.
                Return Me.m_DataTable.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies xDepartment wrappers, not DataRow objects.
        ''' </summary>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Dim idx As Integer
            For idx = 0 To Me.m_DataTable.Count - 1
                ' The target needs room from index through index + Count - 1, otherwise SetValue
                ' throws.
                array.SetValue(Me.Item(idx), index + idx)
            Next
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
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
            Private t As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentDataTable
            Public Sub New(ByVal t As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentDataTable)
                Me.t = t
            End Sub

            Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                ' Checked against the live row count each time, so rows appended while enumerating
                ' are visited as well.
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
                    ' Reading Current before the first MoveNext throws, because position is still
                    ' -1.
                    Return New xDepartment(CType(Me.t.Rows(position), PhoneMonitoringBF.xDepartmentDataSet.xDepartmentRow))
                End Get
            End Property

        End Class

#End Region

    End Class

    ''' <summary>
    ''' Wraps a single department row: property reads and writes go straight to m_DataRow, and
    ''' m_DataSet is what Update hands to the adapter.
    ''' </summary>
    Public Class xDepartment

#Region "Fields & Properties"
        ''' <summary>
        ''' May be detached until Update adds it to m_DataSet's table.
        ''' </summary>
        Private m_DataRow As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentRow
        Private m_DataSet As PhoneMonitoringBF.xDepartmentDataSet
#End Region

#Region "Constructors"

        ''' <summary>
        ''' Takes the row's own DataSet, so this wrapper and a collection over the same table save
        ''' together; that DataSet must be an xDepartmentDataSet.
        ''' </summary>
        Public Sub New(ByVal dataRow As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentRow)
            MyBase.New()
            Me.m_DataRow = dataRow
            Me.m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.xDepartmentDataSet)
        End Sub

        ''' <summary>
        ''' A private DataSet and a detached row; the row joins the table only when Update runs.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.m_DataSet = New PhoneMonitoringBF.xDepartmentDataSet
            Me.m_DataRow = Me.m_DataSet.xDepartment.NewxDepartmentRow()
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property xDepartmentDataSet() As PhoneMonitoringBF.xDepartmentDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        Public ReadOnly Property xDepartmentRow() As PhoneMonitoringBF.xDepartmentDataSet.xDepartmentRow
            Get
                Return Me.m_DataRow
            End Get
        End Property

#End Region

#Region "Database Access Method"

        ''' <summary>
        ''' Replaces the DataSet instead of reloading the old one, so the object no longer shares
        ''' data with any collection it came from. The row is read at index 0, which throws
        ''' IndexOutOfRangeException if the adapter loads nothing for the ID.
        ''' </summary>
        Public Sub Fill(ByVal _DepartmentID As Long)
            Me.m_DataSet = New PhoneMonitoringBF.xDepartmentDataSet
            DataAdapterFactoryProxy.Instance.GetxDepartmentDataAdapter.Fill(Me.m_DataSet, _DepartmentID)
            Me.m_DataRow = Me.m_DataSet.xDepartment(0)
        End Sub

        Public Sub Update()
            ' Adding a detached row first puts it in the DataSet as an Added row, so it is part of
            ' what the adapter receives.
            If Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataSet.xDepartment.AddxDepartmentRow(Me.m_DataRow)
            End If
            ' The whole DataSet is passed, so other pending changes in a shared DataSet go in the
            ' same call.
            DataAdapterFactoryProxy.Instance.GetxDepartmentDataAdapter.Update(Me.m_DataSet)
            ' If the adapter left this row detached, the object points at the table's first row
            ' afterwards. With an empty table the old reference is kept.
            If Me.m_DataSet.xDepartment.Rows.Count > 0 AndAlso Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataRow = Me.m_DataSet.xDepartment(0)
            End If
        End Sub

        Public Sub Delete()
            ' A detached row was never in a table, so there is nothing to delete and the call does
            ' nothing.
            If Not Me.m_DataRow.RowState = DataRowState.Detached Then
                ' The state must be read before Delete, because deleting an Added row removes it
                ' and leaves it Detached; such a row was never saved, so no Update is needed.
                Dim wasAdded As Boolean = (Me.m_DataRow.RowState = DataRowState.Added)
                Me.m_DataRow.Delete()
                If Not wasAdded Then
                    Update()
                End If
            End If
        End Sub

#End Region

#Region "Known Public Properties"

        Public ReadOnly Property DepartmentID() As Long
            Get
                Return Me.m_DataRow.DepartmentID
            End Get
        End Property

        ''' <summary>
        ''' Setters change only the row in memory; nothing is saved until Update.
        ''' </summary>
        Public Property DepartmentCode() As String

            Get
                Return Me.m_DataRow.DepartmentCode
            End Get

            Set(ByVal value As String)
                Me.m_DataRow.DepartmentCode = value
            End Set

        End Property

        Public Property DepartmentName() As String

            Get
                Return Me.m_DataRow.DepartmentName
            End Get

            Set(ByVal value As String)
                Me.m_DataRow.DepartmentName = value
            End Set

        End Property

        Public Property DepartmentIsActive() As Boolean

            Get
                Return Me.m_DataRow.DepartmentIsActive
            End Get

            Set(ByVal value As Boolean)
                Me.m_DataRow.DepartmentIsActive = value
            End Set

        End Property

#End Region

    End Class

End Namespace
