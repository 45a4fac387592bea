' Wraps one CompanyTradeAsRow of a typed CompanyTradeAsDataSet, exposing its CompanyID and
' TradeAsID columns as read-write properties and its CompanyTradeAsID as read-only. The wrapper
' either shares a caller's dataset, starts a fresh one with a detached row, or reloads one by ID
' through Fill. Update and Delete pass the whole dataset to the adapter from
' DataAdapterFactoryProxy.
Option Strict On
Option Explicit On

Imports System

Namespace PhoneMonitoringBO

Public Class CompanyTradeAs

#Region "Member Variables"

Private m_DataRow As PhoneMonitoringBF.CompanyTradeAsDataSet.CompanyTradeAsRow
Private m_DataSet As PhoneMonitoringBF.CompanyTradeAsDataSet

#End Region

#Region "Constructors"

Public Sub New (ByVal dataRow As PhoneMonitoringBF.CompanyTradeAsDataSet.CompanyTradeAsRow)
    m_DataRow = dataRow
    m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.CompanyTradeAsDataSet)
End Sub

Public Sub New ()
    m_DataSet = New PhoneMonitoringBF.CompanyTradeAsDataSet
    ' The new row is not in the table yet; Update adds it.
    m_DataRow = m_DataSet.CompanyTradeAs.NewCompanyTradeAsRow
End Sub

#End Region

Public ReadOnly Property CompanyTradeAsDataSet() As PhoneMonitoringBF.CompanyTradeAsDataSet
    Get
        Return m_DataSet
    End Get
End Property

Public ReadOnly Property CompanyTradeAsRow() As PhoneMonitoringBF.CompanyTradeAsDataSet.CompanyTradeAsRow
    Get
        Return m_DataRow
    End Get
End Property

Public Sub Fill(ByVal _CompanyTradeAsID As Long)
    m_DataSet = New PhoneMonitoringBF.CompanyTradeAsDataSet
    DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter().Fill(m_DataSet, _CompanyTradeAsID)
    ' Replaces the held dataset, and if no matching row is loaded, index 0 throws.
    m_DataRow = m_DataSet.CompanyTradeAs(0)
End Sub


''' <summary>
''' A detached row from New() has to be added to the table first, or the adapter never sees it.
''' Afterwards m_DataRow is rebound to the first row, when its own row has left the table and one exists.
''' </summary>
Public Sub Update()
    If m_DataRow.RowState = DataRowState.Detached Then
        m_DataSet.CompanyTradeAs.AddCompanyTradeAsRow(m_DataRow)
    End If
    DataAdapterFactoryProxy.Instance.GetCompanyTradeAsDataAdapter().Update(m_DataSet)
    If m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.CompanyTradeAs.Rows.Count > 0 Then
        m_DataRow = m_DataSet.CompanyTradeAs(0)
    End If
End Sub

Public Sub Delete()

    ' A row never added to the table has nothing to delete, so it is left as is.
    If Not m_DataRow.RowState = DataRowState.Detached Then
        m_DataRow.Delete()
        ' A row that was only Added becomes Detached on Delete, and nothing is sent to the
        ' adapter. A loaded row turns Deleted, and Update() saves that.
        If Not m_DataRow.RowState = DataRowState.Detached Then Update()
    End If

End Sub

Public ReadOnly Property CompanyTradeAsID() As Long
    Get
        Return m_DataRow.CompanyTradeAsID
    End Get
End Property


Public Property CompanyID() As Long
    Get
        Return m_DataRow.CompanyID
    End Get
    Set(ByVal Value As Long)
        m_DataRow.CompanyID = Value
    End Set
End Property


Public Property TradeAsID() As Long
    Get
        Return m_DataRow.TradeAsID
    End Get
    Set(ByVal Value As Long)
        m_DataRow.TradeAsID = Value
    End Set
End Property


End Class

End Namespace
