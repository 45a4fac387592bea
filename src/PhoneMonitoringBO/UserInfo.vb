' Wraps one typed UserInfo row together with the dataset that owns it, and saves or removes that
' row through an adapter fetched from DataAdapterFactoryProxy. The row comes from an existing
' table, from a fresh private dataset, or from Fill, which swaps in a newly loaded dataset.
' Setters only edit the row in memory. Update and Delete pass the whole dataset to the adapter, so
' any other pending changes in that dataset are sent at the same time.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

Public Class UserInfo

    Private m_DataRow As PhoneMonitoringBF.UserInfoDataSet.UserInfoRow
    Private m_DataSet As PhoneMonitoringBF.UserInfoDataSet

    Public Sub New(ByVal dataRow As PhoneMonitoringBF.UserInfoDataSet.UserInfoRow)

        m_DataRow = dataRow
        ' DataRow.Table is set even for a row made by NewUserInfoRow and not yet added, so this
        ' also finds the owning dataset for a detached row from UserInfoCollection.NewUserInfo.
        m_DataSet = dataRow.Table.DataSet

    End Sub

    Public Sub New()

        m_DataSet = New PhoneMonitoringBF.UserInfoDataSet
        ' The new row is detached and joins the table only when Update adds it.
        m_DataRow = m_DataSet.UserInfo.NewUserInfoRow()

    End Sub

    Public ReadOnly Property UserInfoDataSet() As PhoneMonitoringBF.UserInfoDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property UserInfoRow() As PhoneMonitoringBF.UserInfoDataSet.UserInfoRow
        Get
            Return m_DataRow
        End Get
    End Property

    Public Sub Fill(ByVal _UserInfoID As Int64)

        ' Fill replaces the dataset rather than reloading the old one, so any caller still holding
        ' the previous dataset no longer shares this object's row.
        m_DataSet = New PhoneMonitoringBF.UserInfoDataSet
        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        dataAdapter.Fill(m_DataSet, _UserInfoID)
        ' The adapter must load at least one row for the ID; if it loads none, index 0 throws.
        m_DataRow = m_DataSet.UserInfo(0)

    End Sub

    Public Sub Update()

        ' A row from the parameterless constructor or from NewUserInfo is still detached, so it is
        ' added here and the adapter sees it as an insert.
        If m_DataRow.RowState = DataRowState.Detached Then m_DataSet.UserInfo.AddUserInfoRow(m_DataRow)

        Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
        dataAdapter.Update(m_DataSet)

        ' After saving, this object follows row 0 of the table only if its own row has left the
        ' table. If the table is empty, the previous row is kept.
        If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.UserInfo.Rows.Count > 0 Then m_DataRow = CType(m_DataSet.UserInfo(0), PhoneMonitoringBF.UserInfoDataSet.UserInfoRow)

    End Sub

    Public Sub Delete()

        ' A row never added to its table has nothing stored, so the adapter is not called.
        If m_DataRow.RowState <> System.Data.DataRowState.Detached Then
            ' A row added but not yet saved is dropped from the table by Delete, so the adapter
            ' then has nothing to send for it.
            m_DataRow.Delete()
            Dim dataAdapter As PhoneMonitoringBF.IUserInfoDataAdapter = DataAdapterFactoryProxy.Instance.GetUserInfoDataAdapter
            dataAdapter.Update(m_DataSet)
        End If

    End Sub

    Public ReadOnly Property UserInfoID() As Int64
        Get
            Return m_DataRow.UserInfoID
        End Get
    End Property

    Public Property UserInfoEmail() As String
        Get
            Return m_DataRow.UserInfoEmail
        End Get
        Set(ByVal value As String)
            m_DataRow.UserInfoEmail = value
        End Set
    End Property

    Public Property UserInfoIsSendNotification() As Boolean
        Get
            Return m_DataRow.UserInfoIsSendNotification
        End Get
        Set(ByVal value As Boolean)
            m_DataRow.UserInfoIsSendNotification = value
        End Set
    End Property

    Public Property UserID() As Int64
        Get
            Return m_DataRow.UserID
        End Get
        Set(ByVal value As Int64)
            m_DataRow.UserID = value
        End Set
    End Property

    Public Property UserInfoFirstName() As String
        Get
            Return m_DataRow.UserInfoFirstName
        End Get
        Set(ByVal value As String)
            m_DataRow.UserInfoFirstName = value
        End Set
    End Property

    Public Property UserInfoLastName() As String
        Get
            Return m_DataRow.UserInfoLastName
        End Get
        Set(ByVal value As String)
            m_DataRow.UserInfoLastName = value
        End Set
    End Property

    Public Property UserInfoEnableDesktopAlert() As Boolean
        Get
            Return m_DataRow.UserInfoEnableDesktopAlert
        End Get
        Set(ByVal value As Boolean)
            m_DataRow.UserInfoEnableDesktopAlert = value
        End Set
    End Property

End Class
End Namespace
