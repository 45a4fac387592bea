' Wraps one typed call row and exposes its columns as read/write properties, so each property read
' or write goes straight to that row rather than to a copy. A wrapper either adopts a row that
' already sits in a dataset, taking that row's dataset with it, or builds its own dataset and a
' new row from that dataset's call table. Remove works on the same row, so every wrapper sharing
' it sees the change.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwCall

        ''' <summary>
        ''' The dataset is taken from the row's table, so a row outside any dataset leaves m_DataSet
        ''' as Nothing, and a row whose dataset is another type makes the CType throw
        ''' InvalidCastException.
        ''' </summary>
        Public Sub New(ByVal dataRow As vwCallDataSet.vwCallRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwCallDataSet)
        End Sub

        Public Sub New()
            m_DataSet = New vwCallDataSet
            ' NewvwCallRow gives a row with the table's columns but does not add it to the table,
            ' so the row stays detached until a collection built on this same dataset adds or
            ' inserts it.
            m_DataRow = m_DataSet.vwCall.NewvwCallRow()
        End Sub

        Public ReadOnly Property vwCallDataSet() As vwCallDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Private m_DataRow As vwCallDataSet.vwCallRow
        Private m_DataSet As vwCallDataSet

        Public ReadOnly Property vwCallRow() As vwCallDataSet.vwCallRow

            Get
                Return m_DataRow
            End Get
        End Property

        ''' <summary>
        ''' For a row in a table, Delete drops it at once if it was added and never accepted, but
        ''' only marks an unchanged or modified row as Deleted and leaves it in the table; reading a
        ''' property of a marked row afterward throws.
        ''' </summary>
        Public Sub Remove()
            m_DataRow.Delete()
        End Sub



        ''' <summary>
        ''' Each property reads or writes the same-named column of the typed row with no checks of
        ''' its own, so errors raised by the typed row reach the caller unchanged.
        ''' </summary>
        Public Property ID() As Int64

            Get
                Return m_DataRow.ID
            End Get

            Set(ByVal Value As Int64)

                m_DataRow.ID = Value

            End Set
        End Property

        Public Property CallDate() As Date

            Get
                Return m_DataRow.CallDate
            End Get

            Set(ByVal Value As Date)

                m_DataRow.CallDate = Value

            End Set
        End Property

        Public Property Customer() As String

            Get
                Return m_DataRow.Customer
            End Get

            Set(ByVal Value As String)

                m_DataRow.Customer = Value

            End Set
        End Property

        Public Property EnquiryType() As String

            Get
                Return m_DataRow.EnquiryType
            End Get

            Set(ByVal Value As String)

                m_DataRow.EnquiryType = Value

            End Set
        End Property

        Public Property ReferTo() As String

            Get
                Return m_DataRow.ReferTo
            End Get

            Set(ByVal Value As String)

                m_DataRow.ReferTo = Value

            End Set
        End Property

        Public Property Priority() As String

            Get
                Return m_DataRow.Priority
            End Get

            Set(ByVal Value As String)

                m_DataRow.Priority = Value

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

        Public Property Phone() As String

            Get
                Return m_DataRow.Phone
            End Get

            Set(ByVal Value As String)

                m_DataRow.Phone = Value

            End Set
        End Property

        Public Property Enquiry() As String

            Get
                Return m_DataRow.Enquiry
            End Get

            Set(ByVal Value As String)

                m_DataRow.Enquiry = Value

            End Set
        End Property

        Public Property LoggedByUserName() As String

            Get
                Return m_DataRow.LoggedByUserName
            End Get

            Set(ByVal Value As String)

                m_DataRow.LoggedByUserName = Value

            End Set
        End Property


    End Class

End Namespace
