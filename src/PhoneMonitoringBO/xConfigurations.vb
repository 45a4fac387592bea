' Wraps one typed xConfigurations row, keyed by a string and holding a value and a ConfigurationPC
' column, together with its owning dataset, and loads or saves it through the adapter from
' DataAdapterFactoryProxy. A wrapper adopts a caller's row, starts a detached row in a fresh
' dataset, or loads one row by key with Fill. Update adds a detached row and saves the whole
' dataset, and Delete saves only for rows that were already stored.
Imports System
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xConfigurations
    
    Private m_DataRow As xConfigurationsDataSet.xConfigurationsRow
    Private m_DataSet As xConfigurationsDataSet
    
    ' Constructor
    Public Sub New(ByVal dataRow As xConfigurationsDataSet.xConfigurationsRow)
        m_DataRow = dataRow
        ' Shares the dataset of the row's table, so saving through this wrapper also sends other
        ' pending rows in that dataset.
        m_DataSet = CType(dataRow.Table.DataSet, xConfigurationsDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xConfigurationsDataSet()
        ' Detached until Update adds it to the table.
        m_DataRow = m_DataSet.xConfigurations.NewxConfigurationsRow()
    End Sub
    
    Public ReadOnly Property xConfigurationsDataSet() As PhoneMonitoringBF.xConfigurationsDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xConfigurationsRow() As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Fill(ByVal _ConfigurationKey As String)
        m_DataSet = New PhoneMonitoringBF.xConfigurationsDataSet()
        ' Loads by the string key into a new dataset, leaving any previous dataset behind; if
        ' nothing matched, taking row 0 fails.
        DataAdapterFactoryProxy.Instance.GetxConfigurationsDataAdapter().Fill(m_DataSet, _ConfigurationKey)
        m_DataRow = m_DataSet.xConfigurations(0)
    End Sub
    
    Public Sub Update()
        If (m_DataRow.RowState = DataRowState.Detached) Then
            ' Adding the row first makes it an insert for the adapter.
            m_DataSet.xConfigurations.AddxConfigurationsRow(m_DataRow)
        End If
        PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxConfigurationsDataAdapter().Update(m_DataSet)
        If (m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xConfigurations.Rows.Count > 0) Then
            ' Re-points to row 0 only when the current row was deleted. With several settings in
            ' one dataset, this may be a different key.
            m_DataRow = m_DataSet.xConfigurations(0)
        End If
    End Sub
    
    Public Sub Delete()
        If (m_DataRow.RowState <> DataRowState.Detached) Then
            m_DataRow.Delete()
            ' Deleting an Added row removes it outright, so only a stored row, now marked Deleted,
            ' needs the save.
            If (m_DataRow.RowState <> DataRowState.Detached) Then
                Update()
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the numeric ids of the other wrappers, this key has a setter, so a new row can take
    ''' its key from the caller before Update.
    ''' </summary>
    Public Property ConfigurationKey() As String
        Get
            Return m_DataRow.ConfigurationKey
        End Get
        Set(ByVal Value As String)
            m_DataRow.ConfigurationKey = Value
        End Set
    End Property
    
    Public Property ConfigurationValue() As String
        Get
            Return m_DataRow.ConfigurationValue
        End Get
        Set(ByVal Value As String)
            ' Writes only to the row; the change is stored on the next Update.
            m_DataRow.ConfigurationValue = Value
        End Set
    End Property
    
    Public Property ConfigurationPC() As String
        Get
            Return m_DataRow.ConfigurationPC
        End Get
        Set(ByVal Value As String)
            ' Changes the row only, like the other setters; nothing is written until Update.
            m_DataRow.ConfigurationPC = Value
        End Set
    End Property
    
    
End Class
End Namespace
