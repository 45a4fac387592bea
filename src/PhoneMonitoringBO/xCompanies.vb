' Wraps one typed xCompanies row and its owning dataset, so a company's fields can be read and
' edited as properties while loading and saving go through the adapter from
' DataAdapterFactoryProxy. The wrapper can be built around a caller's row, sharing that row's
' dataset, or around a detached row in a fresh dataset, or reloaded by id with Fill. Setters only
' change the row. Update adds a detached row and saves the whole dataset, and Delete marks the row
' and saves unless the row was never stored.
Imports System
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xCompanies
    
    Private m_DataRow As xCompaniesDataSet.xCompaniesRow
    Private m_DataSet As xCompaniesDataSet
    
    ' Constructor
    Public Sub New(ByVal dataRow As xCompaniesDataSet.xCompaniesRow)
        m_DataRow = dataRow
        ' Adopts the dataset of the row's table, so wrappers from one collection share it, and any
        ' one of them saving sends all their pending edits.
        m_DataSet = CType(dataRow.Table.DataSet, xCompaniesDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xCompaniesDataSet()
        ' A detached row in its own dataset, which enters the table only when Update runs.
        m_DataRow = m_DataSet.xCompanies.NewxCompaniesRow()
    End Sub
    
    Public ReadOnly Property xCompaniesDataSet() As PhoneMonitoringBF.xCompaniesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xCompaniesRow() As PhoneMonitoringBF.xCompaniesDataSet.xCompaniesRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Fill(ByVal _CompanyID As Long)
        ' The previous dataset is dropped, so any edits made before Fill and not yet saved are
        ' lost to this wrapper.
        m_DataSet = New PhoneMonitoringBF.xCompaniesDataSet()
        DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter().Fill(m_DataSet, _CompanyID)
        ' Assumes the adapter loaded at least one row; with none, taking row 0 fails.
        m_DataRow = m_DataSet.xCompanies(0)
    End Sub
    
    Public Sub Update()
        If (m_DataRow.RowState = DataRowState.Detached) Then
            ' Adding the row here makes it an insert for the adapter.
            m_DataSet.xCompanies.AddxCompaniesRow(m_DataRow)
        End If
        PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompaniesDataAdapter().Update(m_DataSet)
        ' Re-points to row 0 only when the saved row has left the table (after a delete), so a
        ' wrapper for another row of a shared dataset keeps its own company.
        If (m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xCompanies.Rows.Count > 0) Then
            m_DataRow = m_DataSet.xCompanies(0)
        End If
    End Sub
    
    Public Sub Delete()
        If (m_DataRow.RowState <> DataRowState.Detached) Then
            m_DataRow.Delete()
            ' Only a stored row is still in the table after Delete, marked Deleted. An Added row
            ' is removed outright and needs no save.
            If (m_DataRow.RowState <> DataRowState.Detached) Then
                Update()
            End If
        End If
    End Sub
    
    Public ReadOnly Property CompanyID() As Long
        Get
            ' Read-only: the wrapper never writes the key column.
            Return m_DataRow.CompanyID
        End Get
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
            ' Writes only to the row: an Unchanged row becomes Modified, and the store sees the
            ' change on the next Update.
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
    
    Public Property CompanyTypeID() As Long
        Get
            Return m_DataRow.CompanyTypeID
        End Get
        Set(ByVal Value As Long)
            ' Accepts any Long; nothing here checks it against a loaded company type.
            m_DataRow.CompanyTypeID = Value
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
    
    
End Class
End Namespace
