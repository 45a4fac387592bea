' Wraps one xUsers row of an sLogonDataSet and exposes its user, privilege and active-flag columns
' as properties that read and write the row directly. The row comes from an existing table or from
' a new private dataset. This class never calls an adapter, so saving is left to whoever holds the
' dataset.
Imports PhoneMonitoringBF
Namespace PhoneMonitoringBO
Public Class sLogon
    Private m_DataRow As sLogonDataSet.xUsersRow
    Private m_DataSet As sLogonDataSet

    Public Sub New(ByVal dataRow As sLogonDataSet.xUsersRow)
        m_DataRow = dataRow
        m_DataSet = dataRow.Table.dataSet
    End Sub
    Public Sub New()
        m_DataSet = New sLogonDataSet
        ' The row is detached and belongs to this private dataset, so it can be added only to this
        ' dataset's own xUsers table.
        m_DataRow = m_DataSet.xUsers.NewxUsersRow
    End Sub
    Public ReadOnly Property sLogonDataSet() As sLogonDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    Public ReadOnly Property xUsersRow() As sLogonDataSet.xUsersRow
        Get
            Return m_DataRow
        End Get
    End Property
    Public Sub Remove()
        ' Only changes the row in memory: a saved row is marked Deleted, and a row added since the
        ' last save leaves the table.
        m_DataRow.Delete()
    End Sub

    Public Property UserID() As Int64
        Get
            Return m_DataRow.userid
        End Get
        Set(ByVal value As Int64)
            m_DataRow.UserID = value
        End Set
    End Property
    Public Property PrivilegeLevel() As Int32
        Get
            Return m_DataRow.PrivilegeLevel
        End Get
        Set(ByVal value As Int32)
            m_DataRow.PrivilegeLevel = value
        End Set
    End Property
    Public Property PrivilegeDescription() As String
        Get
            Return m_DataRow.PrivilegeDescription
        End Get
        Set(ByVal value As String)
            m_DataRow.PrivilegeDescription = value
        End Set
    End Property
    Public Property UserIsActive() As Boolean
        Get
            Return m_DataRow.UserIsActive
        End Get
        Set(ByVal value As Boolean)
            m_DataRow.UserIsActive = value
        End Set
    End Property
End Class
End Namespace
