Imports System

Namespace PhoneMonitoringBO

''' <summary>
''' Wraps one typed contact row. Nothing is cached: every getter reads the row and every setter
''' writes it, so two wrappers over one row always agree and edits reach the table.
''' </summary>
Public Class vwContacts

#Region "Constructors"
    ''' <summary>
    ''' Creates a new ContactswCollection using the specified DataRow
    ''' </summary>
    Private m_DataRow As PhoneMonitoringBF.vwContactsDataSet.xContactsRow
    Public Sub New(ByVal dataRow As PhoneMonitoringBF.vwContactsDataSet.xContactsRow)
        m_DataRow = dataRow

        ' The row's table must belong to a vwContactsDataSet. A table outside any DataSet leaves
        ' m_DataSet Nothing, and another DataSet type makes the cast throw.
        m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.vwContactsDataSet)
    End Sub

    ''' <summary>
    ''' Creates a new ContactsCollection
    ''' </summary>
    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.vwContactsDataSet
        ' The row is created detached in a private dataset and joins no table until something adds
        ' it. ADO.NET will not add it to a table other than the one that created it.
        m_DataRow = m_DataSet.xContacts.NewxContactsRow
    End Sub
#End Region

#Region "Public Properties"
    Private m_DataSet As PhoneMonitoringBF.vwContactsDataSet

    Public ReadOnly Property vwContactsDataSet() As PhoneMonitoringBF.vwContactsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xContactsRow() As PhoneMonitoringBF.vwContactsDataSet.xContactsRow
        Get
            Return m_DataRow
        End Get
    End Property
#End Region

#Region "Inherited from DataRow"
    Public Sub Remove()
        ' A row loaded from the database is only marked Deleted here and stays in its table until
        ' changes are accepted. A row added since the last accept is removed at once.
        m_DataRow.Delete()
    End Sub
#End Region

#Region "Columns"
    ''' <summary>
    ''' Set/get the value for the property ContactId
    ''' </summary>
    Public Property ContactID() As Long
        Get
            Return m_DataRow.ContactID
        End Get
        Set(ByVal Value As Long)
            ' Writing a column of an attached, unchanged row moves its RowState to Modified. The
            ' same holds for every setter below.
            m_DataRow.ContactID = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactCode
    ''' </summary>
    Public Property ContactCode() As String
        Get
            Return m_DataRow.ContactCode
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactPosition
    ''' </summary>
    Public Property ContactPosition() As String
        Get
            Return m_DataRow.ContactPosition
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactPosition = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactFirstName
    ''' </summary>
    Public Property ContactFirstName() As String
        Get
            Return m_DataRow.ContactFirstName
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactFirstName = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactLastName
    ''' </summary>
    Public Property ContactLastName() As String
        Get
            Return m_DataRow.ContactLastName
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactLastName = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactInitials
    ''' </summary>
    Public Property ContactInitials() As String
        Get
            Return m_DataRow.ContactInitials
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactInitials = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactPhone1
    ''' </summary>
    Public Property ContactPhone1() As String
        Get
            Return m_DataRow.ContactPhone1
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactPhone1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactPhone2
    ''' </summary>
    Public Property ContactPhone2() As String
        Get
            Return m_DataRow.ContactPhone2
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactPhone2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactMobile
    ''' </summary>
    Public Property ContactMobile() As String
        Get
            Return m_DataRow.ContactMobile
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactMobile = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactFax
    ''' </summary>
    Public Property ContactFax() As String
        Get
            Return m_DataRow.ContactFax
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactFax = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactEmail
    ''' </summary>
    Public Property ContactEmail() As String
        Get
            Return m_DataRow.ContactEmail
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactNote
    ''' </summary>
    Public Property ContactNote() As String
        Get
            Return m_DataRow.ContactNote
        End Get
        Set(ByVal Value As String)
            m_DataRow.ContactNote = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property ContactIsActive
    ''' </summary>
    Public Property ContactIsActive() As Boolean
        Get
            Return m_DataRow.ContactIsActive
        End Get
        Set(ByVal Value As Boolean)
            m_DataRow.ContactIsActive = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property SalutationName
    ''' </summary>
    Public Property SalutationName() As String
        Get
            Return m_DataRow.SalutationName
        End Get
        Set(ByVal Value As String)
            m_DataRow.SalutationName = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property CompanyID
    ''' </summary>
    Public Property CompanyID() As Long
        Get
            Return m_DataRow.CompanyID
        End Get
        Set(ByVal Value As Long)
            ' Held as a plain Long. The wrapper neither loads nor checks the related company or
            ' department.
            m_DataRow.CompanyID = Value
        End Set
    End Property
    ''' <summary>
    ''' Set/get the value for the property DepartmentID
    ''' </summary>
    Public Property DepartmentID() As Long
        Get
            Return m_DataRow.DepartmentID
        End Get
        Set(ByVal Value As Long)
            m_DataRow.DepartmentID = Value
        End Set
    End Property
#End Region

End Class

End Namespace
