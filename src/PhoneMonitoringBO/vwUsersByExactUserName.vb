' Wraps one row of the exact-user-name users dataset, exposing its columns as read-write
' properties. It is built either over a row already in that dataset or over a new row that has not
' been added anywhere. No member loads or saves, so edits live only in the row until its dataset
' is saved elsewhere.
Option Strict On

Namespace PhoneMonitoringBO

Public Class vwUsersByExactUserName

#Region " Constructors "

    ''' <summary>
    ''' Takes the dataset from the row's table, so the row must sit in a table of a
    ''' vwUsersByExactUserNameDataSet.
    ''' </summary>
    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersRow)
        m_DataRow = dataRow
        m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwUsersByExactUserNameDataSet)
    End Sub

    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.vwUsersByExactUserNameDataSet()
        ' The new row belongs to xUsers by origin but is not in its Rows, so it is Detached and
        ' Count on that table stays 0.
        m_DataRow = m_DataSet.xUsers.NewxUsersRow()
    End Sub

#End Region

#Region " DataSet Property "

    Private m_DataSet As PhoneMonitoringBF.vwUsersByExactUserNameDataSet
    Public ReadOnly Property vwUsersByExactUserNameDataSet() As PhoneMonitoringBF.vwUsersByExactUserNameDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Private m_DataRow As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersRow
    Public ReadOnly Property xUsersRow() As PhoneMonitoringBF.vwUsersByExactUserNameDataSet.xUsersRow
        Get
            Return m_DataRow
        End Get
    End Property

#End Region

#Region " Remove method "

    Public Sub Remove()
        ' Deleting an Added row removes it from the table right away. A loaded row is only marked
        ' Deleted, and reading its fields afterwards fails until the change is rejected or
        ' accepted.
        Me.m_DataRow.Delete()
    End Sub

#End Region

#Region " Properties "

    Public Property UserID() As Long
        Get
            ' The getters and setters pass straight through to the typed row, so a value set here
            ' is what the collection's IndexOf, CopyTo and enumerator wrappers will read.
            Return Me.m_DataRow.UserID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.UserID = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return Me.m_DataRow.UserName
        End Get
        Set(ByVal Value As String)
            Me.m_DataRow.UserName = Value
        End Set
    End Property

    Public Property UserPassword() As String
        Get
            Return Me.m_DataRow.UserPassword
        End Get
        Set(ByVal Value As String)
            Me.m_DataRow.UserPassword = Value
        End Set
    End Property

    Public Property PrivilegeDescription() As String
        Get
            Return Me.m_DataRow.PrivilegeDescription
        End Get
        Set(ByVal Value As String)
            Me.m_DataRow.PrivilegeDescription = Value
        End Set
    End Property

    Public Property PrivilegeID() As Long
        Get
            Return Me.m_DataRow.PrivilegeID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.PrivilegeID = Value
        End Set
    End Property

    Public Property UserIsActive() As Boolean
        Get
            Return Me.m_DataRow.UserIsActive
        End Get
        Set(ByVal Value As Boolean)
            Me.m_DataRow.UserIsActive = Value
        End Set
    End Property

#End Region

End Class

End Namespace
