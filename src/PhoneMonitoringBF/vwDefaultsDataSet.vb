Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xDefaults rows that vwDefaultsDataAdapter finds.
''' </summary>
Public Class vwDefaultsDataSet
    Inherits DataSet

    Public ReadOnly Property xDefaults() As xDefaultsDataTable
        Get
            ' Found by the "xDefaults" name set in the table constructor; if that table is
            ' removed, this returns Nothing.
            Return CType(Me.Tables("xDefaults"), xDefaultsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwDefaultsDataSet")
        ' Adds the set's single table, laid out to match vwDefaultsDataAdapter's three columns.
        Me.Tables.Add(New xDefaultsDataTable())
    End Sub

    Public Class xDefaultsDataTable
        Inherits TypedDataTable(Of xDefaultsRow)

        Public Sub New()
            ' The lambda is how the base class builds xDefaultsRow objects, which the cast in
            ' NewxDefaultsRow relies on.
            MyBase.New("xDefaults", Function(builder) New xDefaultsRow(builder))
            Me.Columns.Add("DefaultID", GetType(Int64))
            Me.Columns.Add("DefaultKey", GetType(String))
            Me.Columns.Add("DefaultValue", GetType(String))
        End Sub

        Public Sub AddxDefaultsRow(row As xDefaultsRow)
            ' Rows.Add throws ArgumentException for a row that is already in this or another
            ' table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDefaultsRow() As xDefaultsRow
            ' The new row is detached and holds DBNull in every column until values are set.
            Return CType(Me.NewRow, xDefaultsRow)
        End Function
    End Class

    Public Class xDefaultsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property DefaultID() As Int64
            Get
                ' Reading a column that still holds DBNull throws InvalidCastException, here and
                ' in the two String getters below.
                Return CType(Me("DefaultID"), Int64)
            End Get
            Set(value As Int64)
                Me("DefaultID") = value
            End Set
        End Property

        Public Property DefaultKey() As String
            Get
                Return CType(Me("DefaultKey"), String)
            End Get
            Set(value As String)
                Me("DefaultKey") = value
            End Set
        End Property

        Public Property DefaultValue() As String
            Get
                Return CType(Me("DefaultValue"), String)
            End Get
            Set(value As String)
                Me("DefaultValue") = value
            End Set
        End Property
    End Class
End Class
End Namespace
