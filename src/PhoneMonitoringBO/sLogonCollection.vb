' Exposes the xUsers table of an sLogonDataSet as an IList of sLogon wrappers. It loads the table
' through an adapter from DataAdapterFactoryProxy, using a name, a password and an active flag as
' query arguments. The Filter string is held here and copied onto a fresh adapter before every
' load or count, so changing Filter affects only later calls, never rows already loaded. There is
' no save method; list edits change rows in memory only.
Imports PhoneMonitoringBF
Namespace PhoneMonitoringBO
Public Class sLogonCollection
    Implements IList, ICollection, IEnumerable
    ''' <summary>
    ''' Nothing until set, and handed to the adapter exactly as stored.
    ''' </summary>
    Private m_Filter As String
    Private m_DataTable As sLogonDataSet.xUsersDataTable
    Private m_DataSet As sLogonDataSet
    Public Sub New(ByVal dataTable As sLogonDataSet.xUsersDataTable)
        m_DataTable = dataTable
        m_DataSet = dataTable.dataSet
    End Sub
    Public Sub New()
        m_DataSet = New sLogonDataSet
        m_DataTable = m_DataSet.xUsers
    End Sub
    Public Property Filter() As String
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property
    Public ReadOnly Property sLogonDataSet() As sLogonDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    Public ReadOnly Property xUsersDataTable() As sLogonDataSet.xUsersDataTable
        Get
            Return m_DataTable
        End Get
    End Property
    ''' <summary>
    ''' Filter is copied onto the adapter here as in Fill and FillPage, so this count covers the
    ''' same rows that a filtered Fill or FillPage returns.
    ''' </summary>
    Public Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
        Dim dataAdapter As IsLogonDataAdapter
        dataAdapter = DataAdapterFactoryProxy.Instance.GetsLogonDataAdapter
        dataAdapter.Filter = Filter
        Return dataAdapter.GetRecordCount(strName, strPassword, blnIsActive)
    End Function
    ''' <summary>
    ''' startRow and maxRows go to the adapter unchanged; GetRecordCount with the same arguments
    ''' gives the matching total.
    ''' </summary>
    Public Function FillPage(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim dataAdapter As IsLogonDataAdapter
        dataAdapter = DataAdapterFactoryProxy.Instance.GetsLogonDataAdapter
        dataAdapter.Filter = Filter
        Return dataAdapter.FillPage(m_DataSet, strName, strPassword, blnIsActive, startRow, maxRows)
    End Function
    Public Function Fill(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
        Dim dataAdapter As IsLogonDataAdapter
        dataAdapter = DataAdapterFactoryProxy.Instance.GetsLogonDataAdapter
        dataAdapter.Filter = Filter
        ' Rows go into m_DataSet, the dataset behind xUsersDataTable and the list members.
        Return dataAdapter.Fill(m_DataSet, strName, strPassword, blnIsActive)
    End Function
    Public Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, sLogon)
        End Set
    End Property
    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, sLogon))
    End Sub
    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, sLogon))
    End Sub
    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, sLogon))
    End Function
    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, sLogon))
    End Function
    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        ' Add returns the count after adding, so subtracting one gives the new index: with 4 rows
        ' before, Add returns 5 and this returns 4.
        Return Add(CType(value, sLogon)) - 1
    End Function
    Public ReadOnly Property IList_IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property
    Public Property Item(ByVal index As Integer) As sLogon
        Get
            ' Each read builds a new wrapper over the same row, so edits through any wrapper reach
            ' the table.
            Return New sLogon(m_DataTable(index))
        End Get
        Set(ByVal Value As sLogon)
            ' Copies the values into the row already at index; the passed wrapper's row stays
            ' outside this table.
            m_DataTable(index).ItemArray = Value.xUsersRow.ItemArray
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' A saved row is marked Deleted and kept, while an unsaved one is removed from the table
        ' at once.
        m_DataTable(index).Delete()
    End Sub
    ''' <summary>
    ''' The row is inserted at the given index of the table.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As sLogon)
        ' The row must be detached and created by this table; a row from sLogon's parameterless
        ' constructor belongs to another dataset and throws.
        m_DataTable.Rows.InsertAt(value.xUsersRow, index)
    End Sub
    Public Sub Remove(ByVal value As sLogon)
        ' Acts on the wrapper's row directly, whichever table holds it.
        value.xUsersRow.Delete()
    End Sub
    Public Function Contains(ByVal value As sLogon) As Boolean
        Return (IndexOf(value) <> -1)
    End Function
    Public Sub Clear() Implements IList.Clear
        ' Walks backwards because deleting an unsaved row removes it and shifts the rows after it.
        For rowIndex As Integer = m_DataTable.Count - 1 To 0 Step -1
            m_DataTable(rowIndex).Delete()
        Next
    End Sub
    Public Function IndexOf(ByVal value As sLogon) As Integer
        Dim rowIndex As Integer
        For rowIndex = 0 To m_DataTable.Count - 1
            ' Reference comparison on the row, so any wrapper of the same row matches.
            If m_DataTable(rowIndex).Equals(value.xUsersRow) Then
                Return rowIndex
            End If
        Next
        Return -1
    End Function
    Public Function Add(ByVal value As sLogon) As Integer
        ' Throws for a row created by another table, such as one from sLogon's parameterless
        ' constructor.
        m_DataTable.AddxUsersRow(value.xUsersRow)
        Return Count
    End Function
    Public ReadOnly Property IList_IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property ICollection_IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            ' Rows marked Deleted are still counted.
            Return m_DataTable.Count
        End Get
    End Property
    ''' <summary>
    ''' Copies sLogon wrappers, not the typed rows, so the target array must accept sLogon
    ''' elements.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        For rowIndex As Integer = 0 To m_DataTable.Count - 1
            array.SetValue(Item(rowIndex), index + rowIndex)
        Next
    End Sub
    Public ReadOnly Property ICollection_SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New CollectionEnumerator(m_DataTable)
    End Function
    Private Class CollectionEnumerator
        Implements IEnumerator
        ''' <summary>
        ''' Current is valid only after MoveNext has returned True.
        ''' </summary>
        Private position As Integer = -1
        Private t As sLogonDataSet.xUsersDataTable
        Public Sub New(ByVal t As sLogonDataSet.xUsersDataTable)
            Me.t = t
        End Sub
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' The count is reread on every step, so changes to the table during a loop change how
            ' far it runs.
            If (position < (t.Rows.Count - 1)) Then
                position = (position + 1)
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
                ' Rows marked Deleted are included, and their columns cannot be read through the
                ' wrapper.
                Return New sLogon(CType(t.Rows(position), sLogonDataSet.xUsersRow))
            End Get
        End Property
    End Class
End Class
End Namespace
