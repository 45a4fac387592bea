' Wraps one typed users row so callers can read and set its columns through plain properties. The
' row and its dataset come either from an existing table or from a new dataset made here. Nothing
' in this class loads or saves data, so changes stay in the row until other code saves its
' dataset.
Option Strict On

Namespace PhoneMonitoringBO

Public Class vwUsers

#Region " Constructors "

    ''' <summary>
    ''' The dataset is found through the row's table, so the row must already belong to a table
    ''' inside a vwUsersDataSet.
    ''' </summary>
    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwUsersDataSet.xUsersRow)
        m_DataRow = dataRow
        m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwUsersDataSet)
    End Sub

    Public Sub New()
        ' NewxUsersRow makes a row without adding it to xUsers. The row stays Detached until other
        ' code adds it to a table.
        m_DataSet = New PhoneMonitoringBF.vwUsersDataSet()
        m_DataRow = m_DataSet.xUsers.NewxUsersRow()
    End Sub

#End Region

#Region " DataSet Property "

    Private m_DataSet As PhoneMonitoringBF.vwUsersDataSet
    Public ReadOnly Property vwUsersDataSet() As PhoneMonitoringBF.vwUsersDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Private m_DataRow As PhoneMonitoringBF.vwUsersDataSet.xUsersRow
    Public ReadOnly Property xUsersRow() As PhoneMonitoringBF.vwUsersDataSet.xUsersRow
        Get
            Return m_DataRow
        End Get
    End Property

#End Region

#Region " Remove method "

    Public Sub Remove()
        ' A row still in the Added state is dropped from its table at once. A loaded row is only
        ' marked Deleted and stays in the table until changes are accepted.
        Me.m_DataRow.Delete()
    End Sub

#End Region

#Region " Properties "

    Public Property UserID() As Long
        Get
            ' Each property reads or writes the matching typed column of the row directly, with no
            ' caching. Two wrappers over the same row see each other's changes.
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
