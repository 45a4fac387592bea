' Wraps one typed attachment row and the typed DataSet that owns it, and sends loads and saves
' through the adapter from DataAdapterFactoryProxy.Instance. Fill swaps in a fresh DataSet and
' binds its first row. Update first attaches a detached row and then saves the whole DataSet.
' Delete marks the row and saves only when the row is still attached. The column properties read
' and write the held row directly, so changes persist only when Update is called.
Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO

	Public Class xAttachment

#Region " Variables "

		Private m_DataRow As xAttachmentDataSet.xAttachmentRow
		Private m_DataSet As xAttachmentDataSet

#End Region

#Region " Constructors "

		Public Sub New(ByVal dataRow As xAttachmentDataSet.xAttachmentRow)

            Me.m_DataRow = dataRow
			Me.m_DataSet = CType(dataRow.Table.DataSet, xAttachmentDataSet)

		End Sub

		Public Sub New()

			Me.m_DataSet = New xAttachmentDataSet()
            ' The new row is detached until Update adds it to the xAttachment table.
            Me.m_DataRow = Me.m_DataSet.xAttachment.NewxAttachmentRow()

		End Sub

#End Region

#Region " Properties "

		Public ReadOnly Property xAttachmentDataSet() As xAttachmentDataSet
			Get
				Return Me.m_DataSet
			End Get
		End Property

		Public ReadOnly Property xAttachmentRow() As xAttachmentDataSet.xAttachmentRow
			Get
				Return Me.m_DataRow
			End Get
		End Property

#End Region

#Region " Fill, Update and Delete "

		Public Sub Fill(ByVal _AttachmentID As Int64)

			Me.m_DataSet = New xAttachmentDataSet()
			DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter().Fill(Me.m_DataSet, _AttachmentID)
			' If the adapter loads no row for the ID, indexing 0 throws.
			Me.m_DataRow = Me.m_DataSet.xAttachment(0)

		End Sub

		Public Sub Update()

			' Checking for Detached means that repeated Update calls add the row only once.
			If (Me.m_DataRow.RowState = DataRowState.Detached) Then
                Me.m_DataSet.xAttachment.AddxAttachmentRow(Me.m_DataRow)
			End If
			DataAdapterFactoryProxy.Instance.GetxAttachmentDataAdapter().Update(Me.m_DataSet)
            ' Rebinding happens only when exactly one row remains; with two rows left after
            ' saving, the old reference is kept even if it is no longer in the table.
            If (Me.m_DataSet.xAttachment.Rows.Count = 1 AndAlso Me.m_DataSet.xAttachment.Rows.IndexOf(Me.m_DataRow) < 0) Then
                ' Rebinds to the only row after saving when the held row left the table; otherwise the old reference stays.
                Me.m_DataRow = Me.m_DataSet.xAttachment(0)
            End If

		End Sub

		Public Sub Delete()

            ' Deleting an Added row detaches it, so no save is sent for a row that never reached
            ' the database.
            If (Not Me.m_DataRow.RowState = DataRowState.Detached) Then
                Me.m_DataRow.Delete()
                If (Not Me.m_DataRow.RowState = DataRowState.Detached) Then
                    Me.Update()
                End If
            End If

		End Sub

#End Region

#Region " Custom Properties and Methods "

        Public ReadOnly Property AttachmentID() As Int64
            Get
                Return Me.m_DataRow.AttachmentID
            End Get
        End Property

        Public Property ForeignID() As Int16
            Get
                Return Me.m_DataRow.ForeignID
            End Get
            Set(ByVal Value As Int16)
                Me.m_DataRow.ForeignID = Value
            End Set
        End Property

        Public Property AttachmentFileName() As String
            Get
                Return Me.m_DataRow.AttachmentFileName
            End Get
            Set(ByVal Value As String)
                Me.m_DataRow.AttachmentFileName = Value
            End Set
        End Property

        Public Property AttachmentTypeID() As Int64
            Get
                Return Me.m_DataRow.AttachmentTypeID
            End Get
            Set(ByVal Value As Int64)
                Me.m_DataRow.AttachmentTypeID = Value
            End Set
        End Property

#End Region

	End Class
End Namespace
