Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xStatus table.
''' </summary>
Public Class xStatusDataSet
    Inherits DataSet

    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            ' Looks up the table by the same name given to the base in xStatusDataTable. If the
            ' two differ, this returns Nothing.
            Return CType(Me.Tables("xStatus"), xStatusDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xStatusDataSet")
        ' Adding the table in the constructor means every new instance holds one empty xStatus
        ' table.
        Me.Tables.Add(New xStatusDataTable())
    End Sub

    Public Class xStatusDataTable
        Inherits TypedDataTable(Of xStatusRow)

        Public Sub New()
            ' The lambda is the factory the base uses to build rows. NewxStatusRow casts NewRow's
            ' result to xStatusRow, so rows must come from here.
            MyBase.New("xStatus", Function(builder) New xStatusRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnStatusID As DataColumn = Me.Columns.Add("StatusID", GetType(Int64))
            columnStatusID.AllowDBNull = False
            columnStatusID.Unique = True
            columnStatusID.AutoIncrement = True
            columnStatusID.AutoIncrementSeed = -1
            columnStatusID.AutoIncrementStep = -1
            Me.Columns.Add("StatusName", GetType(String))
            ' Rows.Find in FindByStatusID needs this key. A duplicate StatusID on add or change
            ' raises a ConstraintException.
            Me.PrimaryKey = New DataColumn() {columnStatusID}
        End Sub

        Public Sub AddxStatusRow(row As xStatusRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByStatusID(statusID As Int64) As xStatusRow
            ' Gives back Nothing when the ID is absent. A row added but not yet saved is found by
            ' its negative ID.
            Return CType(Me.Rows.Find(New Object() {statusID}), xStatusRow)
        End Function

        Public Function NewxStatusRow() As xStatusRow
            ' The row is detached and enters the table only through AddxStatusRow.
            Return CType(Me.NewRow, xStatusRow)
        End Function
    End Class

    Public Class xStatusRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property StatusID() As Int64
            Get
                Return CType(Me("StatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("StatusID") = value
            End Set
        End Property

        Public Property StatusName() As String
            Get
                ' StatusName allows nulls. Reading a null throws InvalidCastException, because
                ' DBNull has no conversion to String, so test IsNull("StatusName") first.
                Return CType(Me("StatusName"), String)
            End Get
            Set(value As String)
                Me("StatusName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
