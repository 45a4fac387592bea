' Wraps one typed contact row and exposes its ID and name columns as read/write properties that go
' straight to the row. A wrapper adopts an existing row with its dataset, or builds its own
' dataset and a new row from that dataset's xContacts table.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwcContacts

        ''' <summary>
        ''' A row in no dataset leaves m_DataSet as Nothing; a dataset of another type makes the
        ''' CType throw.
        ''' </summary>
        Public Sub New(ByVal dataRow As vwcContactsDataSet.xContactsRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwcContactsDataSet)
        End Sub

        Public Sub New()
            m_DataSet = New vwcContactsDataSet
            ' The new row is not added to the table, so it stays detached until a collection over
            ' this same dataset adds it.
            m_DataRow = m_DataSet.xContacts.NewxContactsRow()
        End Sub

        Public ReadOnly Property vwcContactsDataSet() As vwcContactsDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Private m_DataRow As vwcContactsDataSet.xContactsRow
        Private m_DataSet As vwcContactsDataSet

        Public ReadOnly Property xContactsRow() As vwcContactsDataSet.xContactsRow

            Get
                Return m_DataRow
            End Get
        End Property

        ''' <summary>
        ''' An added, unaccepted row is dropped; a loaded one is only marked Deleted, and its
        ''' properties then throw.
        ''' </summary>
        Public Sub Remove()
            m_DataRow.Delete()
        End Sub



        Public Property ContactID() As Int64

            Get
                Return m_DataRow.ContactID
            End Get

            Set(ByVal Value As Int64)

                m_DataRow.ContactID = Value

            End Set
        End Property

        Public Property ContactFirstName() As String

            Get
                Return m_DataRow.ContactFirstName
            End Get

            Set(ByVal Value As String)

                m_DataRow.ContactFirstName = Value

            End Set
        End Property

        Public Property ContactLastName() As String

            Get
                Return m_DataRow.ContactLastName
            End Get

            Set(ByVal Value As String)

                m_DataRow.ContactLastName = Value

            End Set
        End Property


    End Class

End Namespace
