' Wraps a single address row together with its own dataset and carries it through load, edit, save
' and delete. Fill replaces the dataset and row with the record for one ID, and the property
' setters change that row in memory. Update adds a row that has not joined the table yet, then
' sends the whole dataset to an adapter from DataAdapterFactoryProxy. Delete marks the row and
' calls Update, so a removal is written straight away, unlike the collection classes.
Option Strict On


Namespace PhoneMonitoringBO

Public Class xAddresses

#Region " Constructors "

    Public Sub New(ByVal dataRow As PhoneMonitoringBF.xAddressesDataSet.xAddressesRow)
        m_DataRow = dataRow
        m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.xAddressesDataSet)
    End Sub

    Public Sub New()
        m_DataSet = New PhoneMonitoringBF.xAddressesDataSet()
        ' The new row is Detached and came from this dataset's own table, which lets Update add it
        ' there before saving.
        m_DataRow = m_DataSet.xAddresses.NewxAddressesRow()
    End Sub

#End Region

#Region " DataSet Property "

    Private m_DataSet As PhoneMonitoringBF.xAddressesDataSet
    Public ReadOnly Property xAddressesDataSet() As PhoneMonitoringBF.xAddressesDataSet
        Get
            Return m_DataSet
        End Get
    End Property

    Private m_DataRow As PhoneMonitoringBF.xAddressesDataSet.xAddressesRow
    Public ReadOnly Property xAddressesRow() As PhoneMonitoringBF.xAddressesDataSet.xAddressesRow
        Get
            Return m_DataRow
        End Get
    End Property

#End Region

#Region " Fill method "

    Public Sub Fill(ByVal _AddressID As Long)
        ' A fresh dataset on every call, so edits made to the previous row without Update are
        ' dropped. If the ID matches no row, Item(0) throws, leaving the new dataset with the old
        ' row.
        m_DataSet = New PhoneMonitoringBF.xAddressesDataSet()
        DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter().Fill(m_DataSet, _AddressID)
        m_DataRow = m_DataSet.xAddresses.Item(0)
    End Sub

#End Region

#Region " Update method "

    Public Sub Update()

        ' A row from the default constructor has not joined the table yet. The adapter only sees
        ' rows in the dataset, so it is added first.
        If m_DataRow.RowState = DataRowState.Detached Then
            m_DataSet.xAddresses.AddxAddressesRow(m_DataRow)
        End If

        ' Recorded before the save. If the save accepts the deletion, the row leaves the table and
        ' reads as Detached, which would look the same as the case checked below.
        Dim rowDeleted As Boolean = (m_DataRow.RowState = DataRowState.Deleted)
        DataAdapterFactoryProxy.Instance.GetxAddressesDataAdapter().Update(m_DataSet)

        ' After the save the wrapper keeps its own row. Only if that row left the table without
        ' being deleted, and the table holds exactly one row, does it point at that row.
        If Not rowDeleted AndAlso m_DataRow.RowState = DataRowState.Detached AndAlso m_DataSet.xAddresses.Rows.Count = 1 Then
            m_DataRow = m_DataSet.xAddresses.Item(0)
        End If
    End Sub

#End Region

#Region " Delete method "

    Public Sub Delete()

        ' A Detached row has nothing in the table to delete, so the call does nothing.
        If m_DataRow.RowState <> DataRowState.Detached Then
            m_DataRow.Delete()
            ' Deleting a row still in the Added state detaches it, since it was never saved. Only
            ' a loaded row, left marked Deleted, needs Update to send the removal.
            If m_DataRow.RowState <> DataRowState.Detached Then
                Me.Update()
            End If
        End If
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' No setter: the value is whatever the row holds after Fill or Update.
    ''' </summary>
    Public ReadOnly Property AddressID() As Long
        Get
            Return Me.m_DataRow.AddressID
        End Get
    End Property

    Public Property AddressLine1() As String
        Get
            ' Setters only change the in-memory row; nothing reaches storage until Update is
            ' called.
            Return Me.m_DataRow.AddressLine1
        End Get
        Set(ByVal Value As String)
            Me.m_DataRow.AddressLine1 = Value
        End Set
    End Property

    Public Property AddressLine2() As String
        Get
            Return Me.m_DataRow.AddressLine2
        End Get
        Set(ByVal Value As String)
            Me.m_DataRow.AddressLine2 = Value
        End Set
    End Property

    Public Property AddressTypeID() As Long
        Get
            Return Me.m_DataRow.AddressTypeID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.AddressTypeID = Value
        End Set
    End Property

    Public Property SuburbID() As Long
        Get
            Return Me.m_DataRow.SuburbID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.SuburbID = Value
        End Set
    End Property

    Public Property StateID() As Long
        Get
            Return Me.m_DataRow.StateID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.StateID = Value
        End Set
    End Property

    Public Property PostcodeID() As Long
        Get
            Return Me.m_DataRow.PostcodeID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.PostcodeID = Value
        End Set
    End Property

    Public Property CountryID() As Long
        Get
            Return Me.m_DataRow.CountryID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.CountryID = Value
        End Set
    End Property

    Public Property CompanyID() As Long
        Get
            Return Me.m_DataRow.CompanyID
        End Get
        Set(ByVal Value As Long)
            Me.m_DataRow.CompanyID = Value
        End Set
    End Property

#End Region

End Class

End Namespace
