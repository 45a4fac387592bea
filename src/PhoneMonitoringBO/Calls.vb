' Wraps one Call row for editing, with typed properties that read and write the row's columns
' directly. Fill loads a row by ID into a fresh dataset. Update adds a detached row to its table
' and saves the dataset through the adapter from DataAdapterFactoryProxy. Delete marks the row and
' saves it. The row and dataset fields are the only state, and property changes stay in the
' in-memory row until Update runs.
Namespace PhoneMonitoringBO
Public Class Calls
    ''' <summary>
    ''' May hold a detached row from the parameterless constructor; the first Update adds it to the
    ''' table.
    ''' </summary>
    Private m_DataRow As PhoneMonitoringBF.CallsDataSet.CallRow
    Private m_DataSet As PhoneMonitoringBF.CallsDataSet
    ''' <summary>
    ''' Shares the row's table and dataset, so Update saves every pending change in that dataset,
    ''' not only this row.
    ''' </summary>
    Sub New(ByVal dataRow As PhoneMonitoringBF.CallsDataSet.CallRow)
        m_DataRow = dataRow
        m_DataSet = dataRow.Table.DataSet
    End Sub
    ''' <summary>
    ''' The new row is not yet in the table, and it joins the table only when Update runs.
    ''' </summary>
    Sub New()
        m_DataSet = New PhoneMonitoringBF.CallsDataSet
        ' Call is a Visual Basic keyword, so the table property is written in brackets here and in
        ' the other members.
        m_DataRow = m_DataSet.[Call].NewCallRow
    End Sub
    ReadOnly Property CallsDataSet() As PhoneMonitoringBF.CallsDataSet
        Get
            Return m_DataSet
        End Get
    End Property
    ReadOnly Property CallRow() As PhoneMonitoringBF.CallsDataSet.CallRow
        Get
            Return m_DataRow
        End Get
    End Property
    ''' <summary>
    ''' Drops the previous dataset with any unsaved edits, and if the adapter loads no row, indexing
    ''' row 0 fails.
    ''' </summary>
    Sub Fill(ByVal _callID As System.Int64)
        m_DataSet = New PhoneMonitoringBF.CallsDataSet
        DataAdapterFactoryProxy.Instance.GetCallsDataAdapter.Fill(m_DataSet, _callID)
        m_DataRow = m_DataSet.[Call](0)
    End Sub
    Sub Update()
        ' A save only sees rows that are in the table, so a detached row is added first.
        If m_DataRow.RowState = DataRowState.Detached Then m_DataSet.[Call].AddCallRow(m_DataRow)
        DataAdapterFactoryProxy.Instance.GetCallsDataAdapter.Update(m_DataSet)
        ' Only a row that the save took out of the table is rebound. When the save leaves the table
        ' empty, as after a delete, the old row is kept.
        If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.[Call].Rows.Count > 0 Then m_DataRow = m_DataSet.[Call](0)
    End Sub
    Sub Delete()
        ' A detached row was never added, so there is nothing to delete or save.
        If m_DataRow.RowState <> DataRowState.Detached Then
            m_DataRow.Delete()
            ' Deleting a row that was added but never saved detaches it, so there is nothing to save.
            If m_DataRow.RowState <> DataRowState.Detached Then Update()
        End If
    End Sub
    ''' <summary>
    ''' Has no setter, so the key cannot be changed through this wrapper.
    ''' </summary>
    ReadOnly Property callID() As System.Int64
        Get
            Return m_DataRow.callID
        End Get
    End Property
    ''' <summary>
    ''' Setters write straight into the row, which marks an unchanged row as modified; nothing is
    ''' stored until Update.
    ''' </summary>
    Property CallDate() As System.DateTime
        Get
            Return m_DataRow.CallDate
        End Get
        Set(ByVal Value As System.DateTime)
            m_DataRow.CallDate = Value
        End Set
    End Property
    Property CallEnquiry() As System.String
        Get
            Return m_DataRow.CallEnquiry
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallEnquiry = Value
        End Set
    End Property
    Property CallNotes() As System.String
        Get
            Return m_DataRow.CallNotes
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallNotes = Value
        End Set
    End Property
    Property CustomerID() As System.Int64
        Get
            Return m_DataRow.CustomerID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.CustomerID = Value
        End Set
    End Property
    Property CallReferralID() As System.Int64
        Get
            Return m_DataRow.CallReferralID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.CallReferralID = Value
        End Set
    End Property
    Property CallEnquiryTypeID() As System.Int64
        Get
            Return m_DataRow.CallEnquiryTypeID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.CallEnquiryTypeID = Value
        End Set
    End Property
    Property CallPriorityID() As System.Int64
        Get
            Return m_DataRow.CallPriorityID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.CallPriorityID = Value
        End Set
    End Property
    Property CallStatusID() As System.Int64
        Get
            Return m_DataRow.CallStatusID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.CallStatusID = Value
        End Set
    End Property
    Property CallCompletedDate() As System.DateTime
        Get
            Return m_DataRow.CallCompletedDate
        End Get
        Set(ByVal Value As System.DateTime)
            m_DataRow.CallCompletedDate = Value
        End Set
    End Property
    Property CallPendingDate() As System.DateTime
        Get
            Return m_DataRow.CallPendingDate
        End Get
        Set(ByVal Value As System.DateTime)
            m_DataRow.CallPendingDate = Value
        End Set
    End Property
    Property CallFollowupDate() As System.DateTime
        Get
            Return m_DataRow.CallFollowupDate
        End Get
        Set(ByVal Value As System.DateTime)
            m_DataRow.CallFollowupDate = Value
        End Set
    End Property
    Property CallContactPhone() As System.String
        Get
            Return m_DataRow.CallContactPhone
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallContactPhone = Value
        End Set
    End Property
    Property CallContactFax() As System.String
        Get
            Return m_DataRow.CallContactFax
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallContactFax = Value
        End Set
    End Property
    Property UserID() As System.Int64
        Get
            Return m_DataRow.UserID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.UserID = Value
        End Set
    End Property
    Property ContactID() As System.Int64
        Get
            Return m_DataRow.ContactID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.ContactID = Value
        End Set
    End Property
    Property CompanyTradeAsID() As System.Int64
        Get
            Return m_DataRow.CompanyTradeAsID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.CompanyTradeAsID = Value
        End Set
    End Property
    Property CallContactMobile() As System.String
        Get
            Return m_DataRow.CallContactMobile
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallContactMobile = Value
        End Set
    End Property
    Property CallContactEmail() As System.String
        Get
            Return m_DataRow.CallContactEmail
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.CallContactEmail = Value
        End Set
    End Property
    Property xUserLoggedByUserID() As System.Int64
        Get
            Return m_DataRow.xUserLoggedByUserID
        End Get
        Set(ByVal Value As System.Int64)
            m_DataRow.xUserLoggedByUserID = Value
        End Set
    End Property
    Property xUserLoggedByUserName() As System.String
        Get
            Return m_DataRow.xUserLoggedByUserName
        End Get
        Set(ByVal Value As System.String)
            m_DataRow.xUserLoggedByUserName = Value
        End Set
    End Property

End Class
End Namespace
