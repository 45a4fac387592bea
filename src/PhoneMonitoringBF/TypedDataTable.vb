Namespace PhoneMonitoringBF

''' <summary>
''' What the typed tables of the added DataSets share: the count, the typed indexer, enumeration
''' over the rows, and rows made as TRow by the function each table hands in.
''' </summary>
Public MustInherit Class TypedDataTable(Of TRow As DataRow)
    Inherits DataTable
    Implements System.Collections.IEnumerable

    Private ReadOnly m_NewRow As Func(Of DataRowBuilder, TRow)

    Protected Sub New(ByVal tableName As String, ByVal newRow As Func(Of DataRowBuilder, TRow))
        MyBase.New(tableName)
        m_NewRow = newRow
    End Sub

    ''' <summary>
    ''' Rows marked Deleted are counted until AcceptChanges.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.Rows.Count
        End Get
    End Property

    Public Default ReadOnly Property Item(ByVal index As Integer) As TRow
        Get
            Return CType(Me.Rows(index), TRow)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.Rows.GetEnumerator
    End Function

    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return m_NewRow(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
        Return GetType(TRow)
    End Function
End Class
End Namespace
