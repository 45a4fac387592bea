Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xConfigurations table, keyed by a name the caller sets.
''' </summary>
Public Class xConfigurationsDataSet
    Inherits DataSet

    Public ReadOnly Property xConfigurations() As xConfigurationsDataTable
        Get
            Return CType(Me.Tables("xConfigurations"), xConfigurationsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xConfigurationsDataSet")
        Me.Tables.Add(New xConfigurationsDataTable())
    End Sub

    Public Class xConfigurationsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("xConfigurations")
            ' The caller sets the key; the store does not assign it.
            Dim columnConfigurationKey As DataColumn = Me.Columns.Add("ConfigurationKey", GetType(String))
            columnConfigurationKey.AllowDBNull = False
            columnConfigurationKey.Unique = True
            Me.Columns.Add("ConfigurationValue", GetType(String))
            Me.Columns.Add("ConfigurationPC", GetType(String))
            Me.PrimaryKey = New DataColumn() {columnConfigurationKey}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xConfigurationsRow
            Get
                Return CType(Me.Rows(index), xConfigurationsRow)
            End Get
        End Property

        Public Sub AddxConfigurationsRow(row As xConfigurationsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByConfigurationKey(configurationKey As String) As xConfigurationsRow
            Return CType(Me.Rows.Find(New Object() {configurationKey}), xConfigurationsRow)
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewxConfigurationsRow() As xConfigurationsRow
            Return CType(Me.NewRow, xConfigurationsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New xConfigurationsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xConfigurationsRow)
        End Function
    End Class

    Public Class xConfigurationsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ConfigurationKey() As String
            Get
                Return CType(Me("ConfigurationKey"), String)
            End Get
            Set(value As String)
                Me("ConfigurationKey") = value
            End Set
        End Property

        Public Property ConfigurationValue() As String
            Get
                Return CType(Me("ConfigurationValue"), String)
            End Get
            Set(value As String)
                Me("ConfigurationValue") = value
            End Set
        End Property

        Public Property ConfigurationPC() As String
            Get
                Return CType(Me("ConfigurationPC"), String)
            End Get
            Set(value As String)
                Me("ConfigurationPC") = value
            End Set
        End Property
    End Class
End Class
End Namespace
