' Wraps one typed xAttachmentType row and the dataset that owns it, so callers read and edit an
' attachment type through properties while loading and saving go through the adapter from
' DataAdapterFactoryProxy. A wrapper can adopt a caller's row and that row's dataset, start a
' detached row in a fresh dataset, or load one row by id with Fill. Setters only change the row.
' Update, and Delete for stored rows, send changes by saving the whole dataset the wrapper holds.
Imports System
Imports System.Data
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
Public Class xAttachmentType
    
    Private m_DataRow As xAttachmentTypeDataSet.xAttachmentTypeRow
    Private m_DataSet As xAttachmentTypeDataSet
    
    ' Constructor
    Public Sub New(ByVal dataRow As xAttachmentTypeDataSet.xAttachmentTypeRow)
        m_DataRow = dataRow
        ' Takes the dataset that owns the row's table, so a row handed out by a collection shares
        ' that collection's dataset, and a later Update saves every pending change in it.
        m_DataSet = CType(dataRow.Table.DataSet, xAttachmentTypeDataSet)
    End Sub
    
    ' Constructor
    Public Sub New()
        m_DataSet = New xAttachmentTypeDataSet()
        ' The new row is not yet in the table and stays Detached until Update adds it.
        m_DataRow = m_DataSet.xAttachmentType.NewxAttachmentTypeRow()
    End Sub
    
    Public ReadOnly Property xAttachmentTypeDataSet() As PhoneMonitoringBF.xAttachmentTypeDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Public ReadOnly Property xAttachmentTypeRow() As PhoneMonitoringBF.xAttachmentTypeDataSet.xAttachmentTypeRow
        Get
            Return m_DataRow
        End Get
    End Property
    
    Public Sub Fill(ByVal _AttachmentTypeID As Long)
        ' A fresh dataset replaces the old one, so after Fill the wrapper no longer shares rows
        ' with any collection it came from.
        m_DataSet = New PhoneMonitoringBF.xAttachmentTypeDataSet()
        DataAdapterFactoryProxy.Instance.GetxAttachmentTypeDataAdapter().Fill(m_DataSet, _AttachmentTypeID)
        ' Takes the first loaded row; if the adapter loaded none, this index fails.
        m_DataRow = m_DataSet.xAttachmentType(0)
    End Sub
    
    Public Sub Update()
        ' Adding the row first lets the adapter treat it as an insert.
        If (m_DataRow.RowState = DataRowState.Detached) Then
            m_DataSet.xAttachmentType.AddxAttachmentTypeRow(m_DataRow)
        End If
        PhoneMonitoringBF.DataAdapterFactoryProxy.Instance.GetxAttachmentTypeDataAdapter().Update(m_DataSet)
        ' Re-points to row 0 after saving only when this row is no longer in the table, so a row
        ' that shares the dataset with others stays wrapped.
        If (m_DataSet.xAttachmentType.Rows.Count > 0 AndAlso m_DataRow.RowState = DataRowState.Detached) Then
            m_DataRow = m_DataSet.xAttachmentType(0)
        End If
    End Sub
    
    Public Sub Delete()
        ' A Detached row was never added to the table, so there is nothing to delete.
        If (m_DataRow.RowState <> DataRowState.Detached) Then
            m_DataRow.Delete()
            ' Deleting an Added row removes it from the table at once and leaves it Detached, so
            ' no save is needed. A stored row is only marked Deleted and must go through Update.
            If (m_DataRow.RowState <> DataRowState.Detached) Then
                Update()
            End If
        End If
    End Sub
    
    Public ReadOnly Property AttachmentTypeID() As Long
        Get
            Return m_DataRow.AttachmentTypeID
        End Get
    End Property
    
    Public Property AttachmentTypeDescription() As String
        Get
            Return m_DataRow.AttachmentTypeDescription
        End Get
        Set(ByVal Value As String)
            ' Changes only the row: an Unchanged row becomes Modified, and nothing is written
            ' until Update.
            m_DataRow.AttachmentTypeDescription = Value
        End Set
    End Property
    
    Public Property AttachmentTypeIsActive() As Boolean
        Get
            Return m_DataRow.AttachmentTypeIsActive
        End Get
        Set(ByVal Value As Boolean)
            m_DataRow.AttachmentTypeIsActive = Value
        End Set
    End Property
    
End Class
End Namespace
