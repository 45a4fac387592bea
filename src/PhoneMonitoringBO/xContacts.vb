' Wraps one contact row of a typed xContacts dataset as an object with a property per column, and
' moves it to and from storage through the adapter from DataAdapterFactoryProxy. A wrapper starts
' either over a given row or over a new detached row in its own dataset; Fill swaps in a freshly
' loaded dataset and binds to its first row. Update attaches a detached row before sending the
' whole dataset's changes, and Delete relies on Update to send a delete for a row that was already
' stored. Property setters only change the row in memory, so nothing reaches storage until Update.
Option Strict On
Option Explicit On

Namespace PhoneMonitoringBO
    Public Class xContacts

        Private m_DataRow As PhoneMonitoringBF.xContactsDataSet.xContactsRow
        Private m_DataSet As PhoneMonitoringBF.xContactsDataSet

        ''' <summary>
        ''' The row must already belong to a table, since the owning dataset is read through its
        ''' Table; rows from an xContactsCollection, including new ones from NewxContacts, meet
        ''' this.
        ''' </summary>
        Public Sub New(ByVal dataRow As PhoneMonitoringBF.xContactsDataSet.xContactsRow)

            m_DataRow = dataRow
            m_DataSet = DirectCast(dataRow.Table.DataSet, PhoneMonitoringBF.xContactsDataSet)

        End Sub

        ''' <summary>
        ''' The new row is detached, so it is not yet in m_DataSet.xContacts until Update adds it.
        ''' </summary>
        Public Sub New()

            'create new dataset
            m_DataSet = New PhoneMonitoringBF.xContactsDataSet()
            'create new row
            m_DataRow = m_DataSet.xContacts.NewxContactsRow()

        End Sub

        Public ReadOnly Property xContactsDataSet As PhoneMonitoringBF.xContactsDataSet

            Get
                Return m_DataSet
            End Get

        End Property

        Public ReadOnly Property xContactsRow As PhoneMonitoringBF.xContactsDataSet.xContactsRow

            Get
                Return m_DataRow
            End Get

        End Property

        ''' <summary>
        ''' Replaces the dataset rather than refilling it, so the previous dataset and row are left
        ''' as they were; if the adapter loads no row, reading index 0 throws.
        ''' </summary>
        Public Sub Fill(ByVal _ContactID As Long)

            'Re-create dataset
            m_DataSet = New PhoneMonitoringBF.xContactsDataSet()
            'Load dataset
            DataAdapterFactoryProxy.Instance.GetxContactsDataAdapter().Fill(m_DataSet, _ContactID)
            'Assign the row from the dataset to data row
            m_DataRow = m_DataSet.xContacts(0)

        End Sub


        ''' <summary>
        ''' Adds a detached row to the table first so that it is part of m_DataSet and goes to the
        ''' adapter as an insert, then sends all pending changes. Afterwards, a row left detached,
        ''' as a deleted row is once its change has been accepted, is replaced by the first
        ''' remaining row of the table.
        ''' </summary>
        Public Sub Update()

            If m_DataRow.RowState = DataRowState.Detached Then
                'add the row to the dataset
                m_DataSet.xContacts.AddxContactsRow(m_DataRow)
            End If

            'Update the database (all changes) through database adapter from the dataset
            DataAdapterFactoryProxy.Instance.GetxContactsDataAdapter().Update(m_DataSet)

            'Reload the row from the dataset
            If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xContacts.Rows.Count > 0 Then
                ' While the row is still in the table, or the table is empty, the current row reference is kept.
                m_DataRow = m_DataSet.xContacts(0)
            End If

        End Sub

        ''' <summary>
        ''' A row already detached is skipped. Deleting a row still in the Added state removes it
        ''' and leaves it detached, so no Update is sent; a loaded row becomes Deleted instead and
        ''' Update sends the delete to storage. For example, after Fill the row is Unchanged, so
        ''' Delete marks it Deleted and calls Update.
        ''' </summary>
        Public Sub Delete()

            If Not m_DataRow.RowState = DataRowState.Detached Then
                'Delete the row
                m_DataRow.Delete()
                'Update
                If Not m_DataRow.RowState = DataRowState.Detached Then
                    Update()
                End If
            End If

        End Sub

        ''' <summary>
        ''' No setter; the key is read from the row and cannot be changed through this class.
        ''' </summary>
        Public ReadOnly Property ContactID() As Long
            Get
                Return m_DataRow.ContactID
            End Get
        End Property

        ''' <summary>
        ''' Each property below reads and writes one column of m_DataRow directly; a change stays in
        ''' memory until Update.
        ''' </summary>
        Public Property ContactCode() As String
            Get
                Return m_DataRow.ContactCode
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactCode = Value
            End Set
        End Property


        Public Property ContactPosition() As String
            Get
                Return m_DataRow.ContactPosition
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactPosition = Value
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


        Public Property ContactInitials() As String
            Get
                Return m_DataRow.ContactInitials
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactInitials = Value
            End Set
        End Property


        Public Property ContactPhone1() As String
            Get
                Return m_DataRow.ContactPhone1
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactPhone1 = Value
            End Set
        End Property


        Public Property ContactPhone2() As String
            Get
                Return m_DataRow.ContactPhone2
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactPhone2 = Value
            End Set
        End Property


        Public Property ContactMobile() As String
            Get
                Return m_DataRow.ContactMobile
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactMobile = Value
            End Set
        End Property


        Public Property ContactFax() As String
            Get
                Return m_DataRow.ContactFax
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactFax = Value
            End Set
        End Property


        Public Property ContactEmail() As String
            Get
                Return m_DataRow.ContactEmail
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactEmail = Value
            End Set
        End Property


        Public Property ContactNote() As String
            Get
                Return m_DataRow.ContactNote
            End Get
            Set(ByVal Value As String)
                m_DataRow.ContactNote = Value
            End Set
        End Property


        Public Property ContactIsActive() As Boolean
            Get
                Return m_DataRow.ContactIsActive
            End Get
            Set(ByVal Value As Boolean)
                m_DataRow.ContactIsActive = Value
            End Set
        End Property


        Public Property SalutationID() As Long
            Get
                Return m_DataRow.SalutationID
            End Get
            Set(ByVal Value As Long)
                m_DataRow.SalutationID = Value
            End Set
        End Property


        Public Property CompanyID() As Long
            Get
                Return m_DataRow.CompanyID
            End Get
            Set(ByVal Value As Long)
                m_DataRow.CompanyID = Value
            End Set
        End Property


        Public Property DepartmentID() As Long
            Get
                Return m_DataRow.DepartmentID
            End Get
            Set(ByVal Value As Long)
                m_DataRow.DepartmentID = Value
            End Set
        End Property


        Public Property ContactPicture() As Byte()
            Get
                Return m_DataRow.ContactPicture
            End Get
            Set(ByVal Value As Byte())
                m_DataRow.ContactPicture = Value
            End Set
        End Property


    End Class

End Namespace
