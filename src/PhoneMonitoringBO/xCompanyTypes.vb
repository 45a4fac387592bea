' Wraps one typed xCompanyTypes row and its owning dataset, exposing a company type's name and
' show flag as properties and saving through the adapter from DataAdapterFactoryProxy. The wrapper
' is built around a caller's row, a new detached row, or one row loaded by Fill. Setters only
' touch the row, and Update or Delete send changes by saving the whole dataset.
Imports System
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xCompanyTypes
    
    Private m_DataRow As xCompanyTypesDataSet.xCompanyTypesRow
    Private m_DataSet As xCompanyTypesDataSet
    
    ' Constructor
    Public Sub New(ByVal dataRow As xCompanyTypesDataSet.xCompanyTypesRow)
        m_DataRow = dataRow
        ' Shares the dataset of the row's table, so saving here also saves other pending rows of
        ' that dataset.
        m_DataSet = CType(dataRow.Table.DataSet, xCompanyTypesDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xCompanyTypesDataSet()
        m_DataRow = m_DataSet.xCompanyTypes.NewxCompanyTypesRow()
    End Sub
    
    Public ReadOnly Property xCompanyTypesDataSet() As PhoneMonitoringBF.xCompanyTypesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xCompanyTypesRow() As PhoneMonitoringBF.xCompanyTypesDataSet.xCompanyTypesRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Fill(ByVal _CompanyTypeID As Long)
        ' Replaces the dataset, cutting this wrapper off from any collection it came from; if no
        ' row is loaded, taking row 0 fails.
        m_DataSet = New PhoneMonitoringBF.xCompanyTypesDataSet()
        DataAdapterFactoryProxy.Instance.GetxCompanyTypesDataAdapter().Fill(m_DataSet, _CompanyTypeID)
        m_DataRow = m_DataSet.xCompanyTypes(0)
    End Sub
    
    Public Sub Update()
        ' A detached row is added first so the adapter inserts it; then all changes in the dataset
        ' are saved.
        If (m_DataRow.RowState = DataRowState.Detached) Then
            m_DataSet.xCompanyTypes.AddxCompanyTypesRow(m_DataRow)
        End If
        PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxCompanyTypesDataAdapter().Update(m_DataSet)
        If (m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xCompanyTypes.Rows.Count > 0) Then
            ' Re-points to row 0 only when this row has left the table.
            m_DataRow = m_DataSet.xCompanyTypes(0)
        End If
    End Sub
    
    Public Sub Delete()
        If (m_DataRow.RowState = DataRowState.Added) Then
            ' An added row was never stored, so deleting it just discards it.
            m_DataRow.Delete()
        ElseIf (m_DataRow.RowState <> DataRowState.Detached) Then
            ' A stored row is only marked Deleted, so the save that follows is what removes it
            ' from the store. A Detached row falls through both branches and nothing happens.
            m_DataRow.Delete()
            Update()
        End If
    End Sub
    
    Public ReadOnly Property CompanyTypeID() As Long
        Get
            Return m_DataRow.CompanyTypeID
        End Get
    End Property
    
    Public Property CompanyTypeName() As String
        Get
            Return m_DataRow.CompanyTypeName
        End Get
        Set(ByVal Value As String)
            ' Changes the row only; the value is saved on the next Update.
            m_DataRow.CompanyTypeName = Value
        End Set
    End Property
    
    Public Property CompanyTypeShow() As Boolean
        Get
            Return m_DataRow.CompanyTypeShow
        End Get
        Set(ByVal Value As Boolean)
            ' Changes the row only, like the name; nothing is written until Update.
            m_DataRow.CompanyTypeShow = Value
        End Set
    End Property
    
    
End Class
End Namespace
