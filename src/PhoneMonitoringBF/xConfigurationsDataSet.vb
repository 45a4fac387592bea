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
            ' Returns Nothing if no table named xConfigurations is present, because
            ' DataTableCollection returns Nothing for unknown names.
            Return CType(Me.Tables("xConfigurations"), xConfigurationsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xConfigurationsDataSet")
        ' The only table is created here, so the property above is usable as soon as the DataSet
        ' exists.
        Me.Tables.Add(New xConfigurationsDataTable())
    End Sub

    Public Class xConfigurationsDataTable
        Inherits TypedDataTable(Of xConfigurationsRow)

        Public Sub New()
            ' The lambda makes every row an xConfigurationsRow, which the casts in
            ' FindByConfigurationKey and NewxConfigurationsRow depend on.
            MyBase.New("xConfigurations", Function(builder) New xConfigurationsRow(builder))
            ' The caller sets the key; the store does not assign it.
            Dim columnConfigurationKey As DataColumn = Me.Columns.Add("ConfigurationKey", GetType(String))
            ' A new row must be given a ConfigurationKey before it is added. There is no
            ' auto-increment to fill the key, so Rows.Add of a row whose key is still DBNull
            ' throws NoNullAllowedException.
            columnConfigurationKey.AllowDBNull = False
            columnConfigurationKey.Unique = True
            Me.Columns.Add("ConfigurationValue", GetType(String))
            Me.Columns.Add("ConfigurationPC", GetType(String))
            ' String keys are compared by the table's CaseSensitive setting, which follows the
            ' DataSet and is off by default. Under that default, "Theme" and "theme" are the same
            ' key: adding both throws ConstraintException, and FindByConfigurationKey("THEME")
            ' finds either one.
            Me.PrimaryKey = New DataColumn() {columnConfigurationKey}
        End Sub

        Public Sub AddxConfigurationsRow(row As xConfigurationsRow)
            ' Rows.Add enforces the key rules above at this point, so a duplicate or missing key
            ' fails here rather than on save.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByConfigurationKey(configurationKey As String) As xConfigurationsRow
            ' Returns Nothing when no row has the key.
            Return CType(Me.Rows.Find(New Object() {configurationKey}), xConfigurationsRow)
        End Function

        Public Function NewxConfigurationsRow() As xConfigurationsRow
            ' NewRow gives a detached row with every column DBNull; set ConfigurationKey before
            ' adding it.
            Return CType(Me.NewRow, xConfigurationsRow)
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
                ' ConfigurationValue and ConfigurationPC allow DBNull, and this cast throws
                ' InvalidCastException on DBNull. Check IsNull first for rows where they were
                ' never set.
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
