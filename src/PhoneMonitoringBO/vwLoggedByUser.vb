' Wraps one CallRow of a vwLoggedByUserDataSet so that callID, UserName and xUserLoggedByUserID
' read and write straight through to the row. The wrapper keeps no values of its own, so all
' wrappers over the same row see each other's changes.
Option Strict On
Option Explicit On

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
    Public Class vwLoggedByUser

#Region " Constructors "

        Public Sub New(ByVal dataRow As vwLoggedByUserDataSet.CallRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwLoggedByUserDataSet)
        End Sub

        ''' <summary>
        ''' The row comes from a new private DataSet's Call table but is not added to it. It reaches
        ''' a table only when passed to a collection's Add or Insert.
        ''' </summary>
        Public Sub New()
            m_DataSet = New vwLoggedByUserDataSet
            m_DataRow = m_DataSet.Call.NewCallRow
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property vwLoggedByUserDataSet() As vwLoggedByUserDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property CallRow() As vwLoggedByUserDataSet.CallRow
            Get
                Return m_DataRow
            End Get
        End Property

#End Region

#Region " Methods "

        Public Sub Remove()
            ' A row added since the last AcceptChanges is removed from its table at once. A loaded
            ' row is only marked Deleted until changes are accepted.
            m_DataRow.Delete()
        End Sub

#End Region

#Region " RowType Properties "

            Public Property callID() As Long
                Get
                    Return m_DataRow.callID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.callID = Value
                End Set
            End Property

            Public Property UserName() As String
                Get
                    Return m_DataRow.UserName
                End Get
                Set(ByVal Value As String)
                    m_DataRow.UserName = Value
                End Set
            End Property

            Public Property xUserLoggedByUserID() As Long
                Get
                    Return m_DataRow.xUserLoggedByUserID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.xUserLoggedByUserID = Value
                End Set
            End Property

#End Region

#Region " Fields "

        Private m_DataRow As vwLoggedByUserDataSet.CallRow
        Private m_DataSet As vwLoggedByUserDataSet

#End Region

    End Class
End Namespace
