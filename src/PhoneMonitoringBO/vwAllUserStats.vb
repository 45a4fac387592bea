' Wraps one typed all-user-stats row so callers can read and write its Name column and its five
' count columns through plain properties. Every change goes straight into that row. The row comes
' either from an existing table or, with the parameterless constructor, is created in a new data
' set of its own without being added to that data set's table.
Option Explicit On
Option Strict On
Imports System
Namespace PhoneMonitoringBO
    Public Class vwAllUserStats

#Region "Member Variables"
        Private m_DataRow As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsRow
        Private m_DataSet As PhoneMonitoringBF.vwAllUserStatsDataSet
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Keeps the given row and takes the data set from the row's table, so the wrapper and the
        ''' collection that built it share the same data.
        ''' </summary>
        Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwAllUserStatsDataSet)
        End Sub

        ''' <summary>
        ''' NewvwAllUserStatsRow only creates a detached row. It stays outside the table until
        ''' something adds it.
        ''' </summary>
        Public Sub New()
            m_DataSet = New PhoneMonitoringBF.vwAllUserStatsDataSet
            m_DataRow = m_DataSet.vwAllUserStats.NewvwAllUserStatsRow
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property vwAllUserStatsDataSet() As PhoneMonitoringBF.vwAllUserStatsDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property vwAllUserStatsRow() As PhoneMonitoringBF.vwAllUserStatsDataSet.vwAllUserStatsRow
            Get
                Return m_DataRow
            End Get
        End Property

#End Region

#Region "Remove Methods"

        ''' <summary>
        ''' Deletes the wrapped row. A row added since the last accept is removed, while a loaded
        ''' row is only marked deleted until changes are accepted.
        ''' </summary>
        Public Sub Remove()
            m_DataRow.Delete()
        End Sub

#End Region

#Region "Public Methods"
        ''' <summary>
        ''' This and the count properties below read and write the typed row's columns directly,
        ''' with no caching or checks of their own.
        ''' </summary>
        Public Property Name() As String
            Get
                Return m_DataRow.Name
            End Get
            Set(ByVal Value As String)
                m_DataRow.Name = Value
            End Set
        End Property

        Public Property Unprocessed() As Integer
            Get
                Return m_DataRow.Unprocessed
            End Get
            Set(ByVal Value As Integer)
                m_DataRow.Unprocessed = Value
            End Set
        End Property

        Public Property Completed() As Integer
            Get
                Return m_DataRow.Completed
            End Get
            Set(ByVal Value As Integer)
                m_DataRow.Completed = Value
            End Set
        End Property

        Public Property Pending() As Integer
            Get
                Return m_DataRow.Pending
            End Get
            Set(ByVal Value As Integer)
                m_DataRow.Pending = Value
            End Set
        End Property

        Public Property FollowUp() As Integer
            Get
                Return m_DataRow.FollowUp
            End Get
            Set(ByVal Value As Integer)
                m_DataRow.FollowUp = Value
            End Set
        End Property

        Public Property All() As Integer
            Get
                Return m_DataRow.All
            End Get
            Set(ByVal Value As Integer)
                m_DataRow.All = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
