' Wraps one typed address-type row and the typed DataSet that owns it, and sends loads and saves
' through the adapter from DataAdapterFactoryProxy.Instance. A wrapper either shares an existing
' row's DataSet or starts with a new detached row in a fresh DataSet. The properties read and
' write that row directly, so edits reach the database only when Update runs.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

	Public Class xAddressTypes

#Region " Variables "

		Private m_DataRow As xAddressTypesDataSet.xAddressTypesRow
		Private m_DataSet As xAddressTypesDataSet

#End Region

#Region " Constructors "

		Public Sub New(ByVal dataRow As xAddressTypesDataSet.xAddressTypesRow)

            Me.m_DataRow = dataRow
			' The cast expects the row's table to belong to an xAddressTypesDataSet.
			Me.m_DataSet = CType(dataRow.Table.DataSet, xAddressTypesDataSet)

		End Sub

		Public Sub New()

			Me.m_DataSet = New xAddressTypesDataSet()
            ' NewxAddressTypesRow leaves the row detached; Update adds it to the table on the
            ' first save.
            Me.m_DataRow = Me.m_DataSet.xAddressTypes.NewxAddressTypesRow()

		End Sub

#End Region

#Region " Properties "

		Public ReadOnly Property xAddressTypesDataSet() As xAddressTypesDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

		Public ReadOnly Property xAddressTypesRow() As xAddressTypesDataSet.xAddressTypesRow
			Get
				Return Me.m_DataRow
			End Get
		End Property

#End Region

#Region " Fill, Update and Delete "

		Public Sub Fill(ByVal _AddressTypeID As Int64)

			Me.m_DataSet = New xAddressTypesDataSet()
			DataAdapterFactoryProxy.Instance.GetxAddressTypesDataAdapter().Fill(Me.m_DataSet, _AddressTypeID)
			' Fill takes the first loaded row, so if no row matches the ID, indexing 0 throws.
			Me.m_DataRow = Me.m_DataSet.xAddressTypes(0)

		End Sub

		Public Sub Update()

			' Only a detached row is added, so a second Update call does not add it twice.
			If (Me.m_DataRow.RowState = DataRowState.Detached) Then
                Me.m_DataSet.xAddressTypes.AddxAddressTypesRow(Me.m_DataRow)
			End If
			DataAdapterFactoryProxy.Instance.GetxAddressTypesDataAdapter().Update(Me.m_DataSet)
            ' Rebinds to the first row only when this row has left the table after saving; when the
            ' table is empty, the old reference is kept.
            If (Me.m_DataRow.RowState = DataRowState.Detached AndAlso Me.m_DataSet.xAddressTypes.Rows.Count > 0) Then
                Me.m_DataRow = Me.m_DataSet.xAddressTypes(0)
            End If

		End Sub

		Public Sub Delete()

            ' Deleting an Added row detaches it, so the inner check skips the save for a
            ' never-saved row; a loaded row becomes Deleted and Update sends the delete.
            If (Not Me.m_DataRow.RowState = DataRowState.Detached) Then
                Me.m_DataRow.Delete()
                If (Not Me.m_DataRow.RowState = DataRowState.Detached) Then
                    Me.Update()
                End If
            End If

		End Sub

#End Region

#Region " Custom Properties and Methods "

        Public ReadOnly Property AddressTypeID() As Int64
            Get
                Return Me.m_DataRow.AddressTypeID
            End Get
        End Property

        Public Property AddressTypeName() As String
            Get
                Return Me.m_DataRow.AddressTypeName
            End Get
            Set(ByVal Value As String)
                Me.m_DataRow.AddressTypeName = Value
            End Set
        End Property

        Public Property AddressTypeShow() As Boolean
            Get
                Return Me.m_DataRow.AddressTypeShow
            End Get
            Set(ByVal Value As Boolean)
                Me.m_DataRow.AddressTypeShow = Value
            End Set
        End Property

#End Region

	End Class
End Namespace
