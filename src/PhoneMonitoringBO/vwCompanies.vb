' Wraps one typed company row of a vwCompaniesDataSet and exposes its columns as read/write
' properties that go straight to that row. A wrapper adopts an existing row along with its
' dataset, or builds its own dataset and a new row from that dataset's xCompanies table. Its row
' type belongs to vwCompaniesDataSet alone, so it cannot stand in for the row of vwCompaniesByName
' even though both tables are named xCompanies.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwCompanies

        ''' <summary>
        ''' The dataset comes from the row's table; a row in no dataset leaves m_DataSet as Nothing,
        ''' and a dataset of another type makes the CType throw.
        ''' </summary>
        Public Sub New(ByVal dataRow As vwCompaniesDataSet.xCompaniesRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwCompaniesDataSet)
        End Sub

        Public Sub New()
            m_DataSet = New vwCompaniesDataSet
            ' NewxCompaniesRow creates a row that is not yet in the table, so it stays detached
            ' until a collection over this same dataset adds or inserts it.
            m_DataRow = m_DataSet.xCompanies.NewxCompaniesRow()
        End Sub

        Public ReadOnly Property vwCompaniesDataSet() As vwCompaniesDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Private m_DataRow As vwCompaniesDataSet.xCompaniesRow
        Private m_DataSet As vwCompaniesDataSet

        Public ReadOnly Property xCompaniesRow() As vwCompaniesDataSet.xCompaniesRow

            Get
                Return m_DataRow
            End Get
        End Property

        ''' <summary>
        ''' For a row in a table, Delete drops an added, unaccepted row at once but only marks a
        ''' loaded row as Deleted, after which reading its properties throws.
        ''' </summary>
        Public Sub Remove()
            m_DataRow.Delete()
        End Sub



        ''' <summary>
        ''' Each property reads or writes the same-named column with no checks of its own, so any
        ''' error raised by the typed row, for a Date, Boolean or Int64 column alike, reaches the
        ''' caller unchanged.
        ''' </summary>
        Public Property CompanyID() As Int64

            Get
                Return m_DataRow.CompanyID
            End Get

            Set(ByVal Value As Int64)

                m_DataRow.CompanyID = Value

            End Set
        End Property

        Public Property CompanyCode() As String

            Get
                Return m_DataRow.CompanyCode
            End Get

            Set(ByVal Value As String)

                m_DataRow.CompanyCode = Value

            End Set
        End Property

        Public Property CompanyName() As String

            Get
                Return m_DataRow.CompanyName
            End Get

            Set(ByVal Value As String)

                m_DataRow.CompanyName = Value

            End Set
        End Property

        Public Property CompanyABN() As String

            Get
                Return m_DataRow.CompanyABN
            End Get

            Set(ByVal Value As String)

                m_DataRow.CompanyABN = Value

            End Set
        End Property

        Public Property CompanyDate() As Date

            Get
                Return m_DataRow.CompanyDate
            End Get

            Set(ByVal Value As Date)

                m_DataRow.CompanyDate = Value

            End Set
        End Property

        Public Property CompanyIsActive() As Boolean

            Get
                Return m_DataRow.CompanyIsActive
            End Get

            Set(ByVal Value As Boolean)

                m_DataRow.CompanyIsActive = Value

            End Set
        End Property

        Public Property CompanyNote() As String

            Get
                Return m_DataRow.CompanyNote
            End Get

            Set(ByVal Value As String)

                m_DataRow.CompanyNote = Value

            End Set
        End Property

        Public Property CompanyTypeName() As String

            Get
                Return m_DataRow.CompanyTypeName
            End Get

            Set(ByVal Value As String)

                m_DataRow.CompanyTypeName = Value

            End Set
        End Property

        Public Property CompanyWebsite() As String

            Get
                Return m_DataRow.CompanyWebsite
            End Get

            Set(ByVal Value As String)

                m_DataRow.CompanyWebsite = Value

            End Set
        End Property

        Public Property CompanyTypeID() As Int64

            Get
                Return m_DataRow.CompanyTypeID
            End Get

            Set(ByVal Value As Int64)

                m_DataRow.CompanyTypeID = Value

            End Set
        End Property


    End Class

End Namespace
