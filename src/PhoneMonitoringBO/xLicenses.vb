' Wraps one license row, found by its string key, with typed properties and its own load, save and
' delete through an adapter from DataAdapterFactoryProxy.Instance. Property setters change only
' the in-memory row. Update first adds a detached row to the table, then passes the whole DataSet
' to the adapter.
Imports System.Data
Imports Microsoft.VisualBasic

Namespace PhoneMonitoringBO

    Public Class xLicenses


#Region "Fields & Properties"
        ''' <summary>
        ''' Detached until Update adds it to m_DataSet's table.
        ''' </summary>
        Private m_DataRow As PhoneMonitoringBF.xLicensesDataSet.xLicensesRow
        Private m_DataSet As PhoneMonitoringBF.xLicensesDataSet
#End Region

#Region "Constructors"

        Public Sub New(ByVal dataRow As PhoneMonitoringBF.xLicensesDataSet.xLicensesRow)
            MyBase.New()
            Me.m_DataRow = dataRow
            Me.m_DataSet = CType(dataRow.Table.DataSet, PhoneMonitoringBF.xLicensesDataSet)
        End Sub

        Public Sub New()
            MyBase.New()
            Me.m_DataSet = New PhoneMonitoringBF.xLicensesDataSet
            Me.m_DataRow = Me.m_DataSet.xLicenses.NewxLicensesRow()
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property xLicensesDataSet() As PhoneMonitoringBF.xLicensesDataSet
            Get
                Return Me.m_DataSet
            End Get
        End Property

        Public ReadOnly Property xLicensesRow() As PhoneMonitoringBF.xLicensesDataSet.xLicensesRow
            Get
                Return Me.m_DataRow
            End Get

        End Property

#End Region

#Region "Database Access Method"

        ''' <summary>
        ''' Replaces the DataSet and then reads row 0; if the adapter loads nothing for the key,
        ''' that index throws IndexOutOfRangeException.
        ''' </summary>
        Public Sub Fill(ByVal _LicenseKey As String)
            Me.m_DataSet = New PhoneMonitoringBF.xLicensesDataSet
            DataAdapterFactoryProxy.Instance.GetxLicensesDataAdapter.Fill(Me.m_DataSet, _LicenseKey)
            Me.m_DataRow = Me.m_DataSet.xLicenses(0)
        End Sub

        Public Sub Update()
            If Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataSet.xLicenses.AddxLicensesRow(Me.m_DataRow)
            End If
            DataAdapterFactoryProxy.Instance.GetxLicensesDataAdapter.Update(Me.m_DataSet)
            ' Whenever the table has rows, the object is repointed at row 0 whatever this row's
            ' state; when the table holds a single row, that is the same row.
            If Me.m_DataSet.xLicenses.Rows.Count > 0 Then
                Me.m_DataRow = Me.m_DataSet.xLicenses(0)
            End If
        End Sub

        Public Sub Delete()
            ' A detached row is ignored; otherwise the deletion is sent at once through Update.
            If Not Me.m_DataRow.RowState = DataRowState.Detached Then
                Me.m_DataRow.Delete()
                Update()
            End If
        End Sub

#End Region

#Region "Known Public Properties"


        ''' <summary>
        ''' The key itself is writable here; a new value changes the row in memory only.
        ''' </summary>
        Public Property LicenseKey() As String

            Get
                Return Me.m_DataRow.LicenseKey
            End Get

            Set(ByVal value As String)
                Me.m_DataRow.LicenseKey = value
            End Set

        End Property

        Public Property LicenseValue() As String

            Get
                Return Me.m_DataRow.LicenseValue
            End Get

            Set(ByVal value As String)
                Me.m_DataRow.LicenseValue = value
            End Set

        End Property

        Public Property LicenseDate() As Date

            Get
                Return Me.m_DataRow.LicenseDate
            End Get

            Set(ByVal value As Date)
                Me.m_DataRow.LicenseDate = value
            End Set

        End Property


#End Region

    End Class

End Namespace
