Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xDepartment rows that vwDepartmentDataAdapter finds.
''' </summary>
Public Class vwDepartmentDataSet
    Inherits DataSet

    Public ReadOnly Property xDepartment() As xDepartmentDataTable
        Get
            ' Looked up by the "xDepartment" name the table constructor sets; this returns Nothing
            ' if the table has been removed.
            Return CType(Me.Tables("xDepartment"), xDepartmentDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwDepartmentDataSet")
        ' Adds the set's only table, which the xDepartment property expects to find.
        Me.Tables.Add(New xDepartmentDataTable())
    End Sub

    Public Class xDepartmentDataTable
        Inherits TypedDataTable(Of xDepartmentRow)

        Public Sub New()
            ' The lambda lets the base class create xDepartmentRow objects, which the cast in
            ' NewxDepartmentRow relies on.
            MyBase.New("xDepartment", Function(builder) New xDepartmentRow(builder))
            ' These are the same four columns, in the same order, as vwDepartmentDataAdapter's
            ' column list; keep the two in step.
            Me.Columns.Add("DepartmentID", GetType(Int64))
            Me.Columns.Add("DepartmentCode", GetType(String))
            Me.Columns.Add("DepartmentName", GetType(String))
            Me.Columns.Add("DepartmentIsActive", GetType(Boolean))
        End Sub

        Public Sub AddxDepartmentRow(row As xDepartmentRow)
            ' Rows.Add throws ArgumentException for a row that already belongs to this or another
            ' table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDepartmentRow() As xDepartmentRow
            ' Gives a detached row whose columns all hold DBNull until set.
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
                ' Every getter here casts straight to its type, so reading a column that still
                ' holds DBNull throws InvalidCastException.
                Return CType(Me("DepartmentID"), Int64)
            End Get
            Set(value As Int64)
                Me("DepartmentID") = value
            End Set
        End Property

        Public Property DepartmentCode() As String
            Get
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
                ' Because this is a Boolean column, a DBNull flag cannot be read as False; it
                ' throws like the other getters.
                Return CType(Me("DepartmentIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("DepartmentIsActive") = value
            End Set
        End Property
    End Class
End Class
End Namespace
