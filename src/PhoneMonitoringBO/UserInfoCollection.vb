' Presents the UserInfo table of a typed dataset as an IList of UserInfo wrappers, so list code
' can add, insert, replace and remove entries while the data stays in the table's rows. Each read
' through Item, CopyTo or the enumerator builds a new wrapper over the same row. IndexOf compares
' rows, not wrappers, so two wrappers of one row count as the same entry. Loads and saves go
' through an adapter fetched from DataAdapterFactoryProxy on each call, and removals only reach
' the store when Update sends the dataset.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

Public Class UserInfoCollection
    Implements IList, ICollection, IEnumerable

    Private m_DataTable As PhoneMonitoringBF.UserInfoDataSet.UserInfoDataTable
    Private m_DataSet As PhoneMonitoringBF.UserInfoDataSet

    Public Sub New(ByVal dataTable As PhoneMonitoringBF.UserInfoDataSet.UserInfoDataTable)

        m_DataTable = dataTable
        m_DataSet = dataTable.DataSet

    End Sub

    Public Sub New()

        m_DataSet = New PhoneMonitoringBF.UserInfoDataSet
        m_DataTable = m_DataSet.UserInfo

    End Sub

    Public Function NewUserInfo() As UserInfo

        ' The row is created by this table but left detached. It joins the table through Add,
        ' through Insert, or through UserInfo.Update, which adds it to this same table.
        Return New UserInfo(m_DataTable.NewUserInfoRow)

    End Function

    Public Function FindByUserInfoID(ByVal _UserInfoID As Int64) As UserInfo
        ' Searches only the rows already loaded, by key, without querying the store; an unknown ID
        ' gives Nothing.
        Dim userinfoRow As PhoneMonitoringBF.UserInfoDataSet.UserInfoRow = m_DataTable.FindByUserInfoID(_UserInfoID)
        If userinfoRow Is Nothing Then Return Nothing
        Return New UserInfo(userinfoRow)
    End Function

    Public ReadOnly Property UserInfoDataSet() As PhoneMonitoringBF.UserInfoDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property UserInfoDataTable() As PhoneMonitoringBF.UserInfoDataSet.UserInfoDataTable
        Get
            Return m_DataTable
        End Get
    End Property

    Public Function Update() As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        ' Sends every pending insert, change and delete in the dataset, including those made
        ' through wrappers handed out by this collection, and returns the adapter's result.
        Return dataAdapter.Update(m_DataSet)

    End Function

    Public Function GetRecordCount() As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        ' Asks the store through the adapter, unlike Count, which counts the rows held in memory.
        Return dataAdapter.GetRecordCount()

    End Function

    Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        ' startRow and maxRows go unchanged to the adapter, which loads that page into this
        ' dataset; GetRecordCount gives the total that such pages divide.
        Return dataAdapter.FillPage(m_DataSet, startRow, maxRows)

    End Function

    Public Function GetRecordCountByUserID(ByVal userID As Int64) As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        Return dataAdapter.GetRecordCountByUserID(userID)

    End Function


    Public Function FillPageByUserID(ByVal userID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        Return dataAdapter.FillPageByUserID(m_DataSet, userID, startRow, maxRows)

    End Function

    Public Function FillByUserID(ByVal userID As Int64) As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        ' Rows for the user are loaded into the same dataset that the list members read from.
        Return dataAdapter.FillByUserID(m_DataSet, userID)

    End Function


    Public Function Fill() As Integer

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        Return dataAdapter.Fill(m_DataSet)

    End Function

    Public Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As Object)
            Item(index) = CType(Value, UserInfo)
        End Set
    End Property

    Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        Insert(index, CType(value, UserInfo))
    End Sub

    Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        Remove(CType(value, UserInfo))
    End Sub

    Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return Contains(CType(value, UserInfo))
    End Function

    Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return IndexOf(CType(value, UserInfo))
    End Function

    Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        ' Add returns the count after adding, so subtracting one gives the new row's index: with 2
        ' rows before, Add returns 3 and this returns 2.
        Return Add(CType(value, UserInfo)) - 1
    End Function

    Public ReadOnly Property IList_IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public Property Item(ByVal index As Integer) As UserInfo
        Get
            ' Every read returns a new wrapper, but edits through it still land in the shared row.
            Return New UserInfo(m_DataTable(index))
        End Get
        Set(ByVal Value As UserInfo)
            ' Copies the values into the row already at index, so the change is tracked on that
            ' row; the passed wrapper's own row is not attached to this table.
            m_DataTable(index).ItemArray = Value.UserInfoRow.ItemArray
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        ' A saved row is only marked Deleted and stays in the table, counted by Count, until
        ' Update; a row added since the last save is removed at once.
        m_DataTable(index).Delete()
    End Sub

    ''' <summary>
    ''' The row is inserted at the given index of the table.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As UserInfo)
        ' The row must be detached and created by this table, as NewUserInfo gives; a row created
        ' by another table throws.
        m_DataTable.Rows.InsertAt(value.UserInfoRow, index)
    End Sub

    Public Sub Remove(ByVal value As UserInfo)
        ' Deletes the wrapper's row directly, without checking that it is held by this table.
        value.UserInfoRow.Delete()
    End Sub

    Public Function Contains(ByVal value As UserInfo) As Boolean
        Return IndexOf(value) <> -1
    End Function

    Public Sub Clear() Implements IList.Clear
        Dim rowIndex As Integer
        ' Runs from the last index down because deleting an unsaved row removes it and shifts
        ' later rows; with three new rows, a forward loop would skip one.
        For rowIndex = m_DataTable.Count - 1 To 0 Step -1
            m_DataTable(rowIndex).Delete()
        Next
    End Sub

    Public Function IndexOf(ByVal value As UserInfo) As Integer

        Dim rowIndex As Integer

        For rowIndex = 0 To m_DataTable.Count - 1
            ' DataRow does not override Equals, so this is a reference test on the row object.
            If m_DataTable(rowIndex).Equals(value.UserInfoRow) Then
                Return rowIndex
            End If
        Next

        Return -1

    End Function

    Public Function Add(ByVal value As UserInfo) As Integer

        ' Adding a row created by another table, such as one from UserInfo's parameterless
        ' constructor, throws.
        m_DataTable.AddUserInfoRow(value.UserInfoRow)
        ' Returns the count after adding, which is one past the new index; IList_Add adjusts for
        ' this.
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
            ' Includes rows marked Deleted that Update has not yet sent.
            Return m_DataTable.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies UserInfo wrappers, not the typed rows, so the target array must accept UserInfo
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
        ''' Starts before the first row, so Current is valid only after MoveNext has returned True.
        ''' </summary>
        Private position As Integer = -1
        Private t As PhoneMonitoringBF.UserInfoDataSet.UserInfoDataTable
        Public Sub New(ByVal t As PhoneMonitoringBF.UserInfoDataSet.UserInfoDataTable)
            Me.t = t
        End Sub
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' The row count is read again on each step, so rows added during a loop are visited
            ' and rows removed end it sooner.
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
                ' Rows marked Deleted are still enumerated, and reading their columns through the
                ' wrapper fails until an update removes them.
                Return New UserInfo(CType(t.Rows(position), PhoneMonitoringBF.UserInfoDataSet.UserInfoRow))
            End Get
        End Property
    End Class

End Class
End Namespace
