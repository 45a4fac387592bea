Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xStates table.
''' </summary>
Public Class xStatesDataSet
    Inherits DataSet

    Public ReadOnly Property xStates() As xStatesDataTable
        Get
            ' Looks the table up by the name given to the base in xStatesDataTable. Change the two
            ' together, or this property returns Nothing.
            Return CType(Me.Tables("xStates"), xStatesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xStatesDataSet")
        ' The constructor creates and adds the table, so a fresh instance already holds an empty
        ' xStates table.
        Me.Tables.Add(New xStatesDataTable())
    End Sub

    Public Class xStatesDataTable
        Inherits TypedDataTable(Of xStatesRow)

        Public Sub New()
            ' Rows come from the lambda handed to the base. NewxStatesRow casts NewRow's result to
            ' xStatesRow, and that cast depends on this factory.
            MyBase.New("xStates", Function(builder) New xStatesRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnStateID As DataColumn = Me.Columns.Add("StateID", GetType(Int64))
            columnStateID.AllowDBNull = False
            columnStateID.Unique = True
            columnStateID.AutoIncrement = True
            columnStateID.AutoIncrementSeed = -1
            columnStateID.AutoIncrementStep = -1
            Me.Columns.Add("StateName", GetType(String))
            ' The key gives Rows.Find something to search on. A second row with the same StateID
            ' raises a ConstraintException when it is added or edited.
            Me.PrimaryKey = New DataColumn() {columnStateID}
        End Sub

        Public Sub AddxStatesRow(row As xStatesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByStateID(stateID As Int64) As xStatesRow
            ' Gives back Nothing for an unknown ID. Unsaved rows can be found by their negative
            ' keys.
            Return CType(Me.Rows.Find(New Object() {stateID}), xStatesRow)
        End Function

        Public Function NewxStatesRow() As xStatesRow
            ' The row stays detached until it is passed to AddxStatesRow.
            Return CType(Me.NewRow, xStatesRow)
        End Function
    End Class

    Public Class xStatesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property StateID() As Int64
            Get
                Return CType(Me("StateID"), Int64)
            End Get
            Set(value As Int64)
                Me("StateID") = value
            End Set
        End Property

        Public Property StateName() As String
            Get
                ' StateName is nullable. A null throws InvalidCastException here, since DBNull
                ' will not convert to String, so check IsNull("StateName") first.
                Return CType(Me("StateName"), String)
            End Get
            Set(value As String)
                Me("StateName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
