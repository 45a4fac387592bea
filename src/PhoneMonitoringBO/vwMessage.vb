' Wraps one vwMessageRow of a vwMessageDataSet, exposing the message's ID, date, title, text,
' status, and sender and receiver IDs and names as properties. Each property gets or sets the
' row's column directly. A wrapper either adopts a row already in a table, taking that table's
' DataSet, or builds its own DataSet and a new detached row. Nothing is cached, so wrappers over
' one row agree.
Option Strict On
Option Explicit On

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
    Public Class vwMessage

#Region " Constructors "

        ''' <summary>
        ''' dataRow.Table must belong to a vwMessageDataSet. Otherwise the CType throws, or
        ''' m_DataSet is left Nothing when the table has no DataSet.
        ''' </summary>
        Public Sub New(ByVal dataRow As vwMessageDataSet.vwMessageRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwMessageDataSet)
        End Sub

        ''' <summary>
        ''' The new row is not added to the private table. It joins a table only through a
        ''' collection's Add or Insert.
        ''' </summary>
        Public Sub New()
            m_DataSet = New vwMessageDataSet
            m_DataRow = m_DataSet.vwMessage.NewvwMessageRow
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property vwMessageDataSet() As vwMessageDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property vwMessageRow() As vwMessageDataSet.vwMessageRow
            Get
                Return m_DataRow
            End Get
        End Property

#End Region

#Region " Methods "

        Public Sub Remove()
            ' Removes an Added row from its table at once. A loaded row is only marked Deleted
            ' until AcceptChanges.
            m_DataRow.Delete()
        End Sub

#End Region

#Region " RowType Properties "

            Public Property MessageID() As Long
                Get
                    Return m_DataRow.MessageID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.MessageID = Value
                End Set
            End Property

            ''' <summary>
            ''' The value passes through as a DateTime with no conversion in this class.
            ''' </summary>
            Public Property MessageDate() As DateTime
                Get
                    Return m_DataRow.MessageDate
                End Get
                Set(ByVal Value As DateTime)
                    m_DataRow.MessageDate = Value
                End Set
            End Property

            Public Property Title() As String
                Get
                    Return m_DataRow.Title
                End Get
                Set(ByVal Value As String)
                    m_DataRow.Title = Value
                End Set
            End Property

            Public Property Message() As String
                Get
                    Return m_DataRow.Message
                End Get
                Set(ByVal Value As String)
                    m_DataRow.Message = Value
                End Set
            End Property

            ''' <summary>
            ''' StatusID and Status are separate columns, as are FromUserID and FromUser and
            ''' ToUserID and ToUser. Setting an ID here does not change the matching name.
            ''' </summary>
            Public Property StatusID() As Long
                Get
                    Return m_DataRow.StatusID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.StatusID = Value
                End Set
            End Property

            Public Property Status() As String
                Get
                    Return m_DataRow.Status
                End Get
                Set(ByVal Value As String)
                    m_DataRow.Status = Value
                End Set
            End Property

            Public Property FromUserID() As Long
                Get
                    Return m_DataRow.FromUserID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.FromUserID = Value
                End Set
            End Property

            Public Property ToUserID() As Long
                Get
                    Return m_DataRow.ToUserID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.ToUserID = Value
                End Set
            End Property

            Public Property FromUser() As String
                Get
                    Return m_DataRow.FromUser
                End Get
                Set(ByVal Value As String)
                    m_DataRow.FromUser = Value
                End Set
            End Property

            Public Property ToUser() As String
                Get
                    Return m_DataRow.ToUser
                End Get
                Set(ByVal Value As String)
                    m_DataRow.ToUser = Value
                End Set
            End Property

#End Region

#Region " Fields "

        ''' <summary>
        ''' m_DataSet is either the DataSet holding the row's table or the private one built by the
        ''' parameterless constructor.
        ''' </summary>
        Private m_DataRow As vwMessageDataSet.vwMessageRow
        Private m_DataSet As vwMessageDataSet

#End Region

    End Class
End Namespace
