' Wraps a company row of vwCompaniesByNameDataSet and exposes only its ID and name, reading and
' writing the row directly. Its row type is separate from the one vwCompanies wraps, so the two
' cannot be swapped.
Option Strict Off

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

    Public Class vwCompaniesByName

        Public Sub New(ByVal dataRow As vwCompaniesByNameDataSet.xCompaniesRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwCompaniesByNameDataSet)
        End Sub

        Public Sub New()
            m_DataSet = New vwCompaniesByNameDataSet
            ' The new row is not added to the table, so it stays detached until a collection over
            ' this dataset adds it.
            m_DataRow = m_DataSet.xCompanies.NewxCompaniesRow()
        End Sub

        Public ReadOnly Property vwCompaniesByNameDataSet() As vwCompaniesByNameDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Private m_DataRow As vwCompaniesByNameDataSet.xCompaniesRow
        Private m_DataSet As vwCompaniesByNameDataSet

        Public ReadOnly Property xCompaniesRow() As vwCompaniesByNameDataSet.xCompaniesRow

            Get
                Return m_DataRow
            End Get
        End Property

        Public Sub Remove()
            m_DataRow.Delete()
        End Sub



        Public Property CompanyID() As Int64

            Get
                Return m_DataRow.CompanyID
            End Get

            Set(ByVal Value As Int64)

                m_DataRow.CompanyID = Value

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


    End Class

End Namespace
