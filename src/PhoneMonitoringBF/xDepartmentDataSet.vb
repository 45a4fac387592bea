Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xDepartment table.
''' </summary>
Public Class xDepartmentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Finds the table by the name passed to the table's base constructor; if those two names
    ''' differ, this returns Nothing instead of throwing.
    ''' </summary>
    Public ReadOnly Property xDepartment() As xDepartmentDataTable
        Get
            Return CType(Me.Tables("xDepartment"), xDepartmentDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xDepartmentDataSet")
        Me.Tables.Add(New xDepartmentDataTable())
    End Sub

    Public Class xDepartmentDataTable
        Inherits TypedDataTable(Of xDepartmentRow)

        Public Sub New()
            ' The lambda wraps each new record in an xDepartmentRow, which the casts in
            ' NewxDepartmentRow and FindByDepartmentID rely on.
            MyBase.New("xDepartment", Function(builder) New xDepartmentRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnDepartmentID As DataColumn = Me.Columns.Add("DepartmentID", GetType(Int64))
            ' With Unique below, a row without an ID throws NoNullAllowedException, and two rows
            ' sharing an ID throw ConstraintException once both are in the table.
            columnDepartmentID.AllowDBNull = False
            columnDepartmentID.Unique = True
            columnDepartmentID.AutoIncrement = True
            columnDepartmentID.AutoIncrementSeed = -1
            columnDepartmentID.AutoIncrementStep = -1
            Me.Columns.Add("DepartmentCode", GetType(String))
            Me.Columns.Add("DepartmentName", GetType(String))
            Me.Columns.Add("DepartmentIsActive", GetType(Boolean))
            Me.PrimaryKey = New DataColumn() {columnDepartmentID}
        End Sub

        Public Sub AddxDepartmentRow(row As xDepartmentRow)
            ' Rows.Add throws if the row already belongs to a table or if its DepartmentID
            ' duplicates one already present.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByDepartmentID(departmentID As Int64) As xDepartmentRow
            ' The one-element array matches the single-column primary key. The result is Nothing
            ' when no added row has that ID, which includes a row that is still detached.
            Return CType(Me.Rows.Find(New Object() {departmentID}), xDepartmentRow)
        End Function

        Public Function NewxDepartmentRow() As xDepartmentRow
            Return CType(Me.NewRow, xDepartmentRow)
        End Function
    End Class

    Public Class xDepartmentRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property DepartmentID() As Int64
            Get
                Return CType(Me("DepartmentID"), Int64)
            End Get
            Set(value As Int64)
                Me("DepartmentID") = value
            End Set
        End Property

        Public Property DepartmentCode() As String
            Get
                ' Code, name and the active flag accept DBNull, and casting DBNull here throws
                ' InvalidCastException, so an unset value cannot be read through these properties.
                Return CType(Me("DepartmentCode"), String)
            End Get
            Set(value As String)
                Me("DepartmentCode") = value
            End Set
        End Property

        Public Property DepartmentName() As String
            Get
                Return CType(Me("DepartmentName"), String)
            End Get
            Set(value As String)
                Me("DepartmentName") = value
            End Set
        End Property

        Public Property DepartmentIsActive() As Boolean
            Get
                Return CType(Me("DepartmentIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("DepartmentIsActive") = value
            End Set
        End Property
    End Class
End Class
End Namespace
