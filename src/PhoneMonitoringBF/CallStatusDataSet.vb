Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single CallStatus table.
''' </summary>
Public Class CallStatusDataSet
    Inherits DataSet

    ''' <summary>
    ''' Looks the table up by name each time; it is Nothing only if the constructor's table was
    ''' later removed.
    ''' </summary>
    Public ReadOnly Property CallStatus() As CallStatusDataTable
        Get
            Return CType(Me.Tables("CallStatus"), CallStatusDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("CallStatusDataSet")
        Me.Tables.Add(New CallStatusDataTable())
    End Sub

    Public Class CallStatusDataTable
        Inherits TypedDataTable(Of CallStatusRow)

        Public Sub New()
            ' The lambda supplies CallStatusRow objects built from the DataRowBuilder, which is
            ' what the casts in NewCallStatusRow and FindByCallStatusID need.
            MyBase.New("CallStatus", Function(builder) New CallStatusRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnCallStatusID As DataColumn = Me.Columns.Add("CallStatusID", GetType(Int64))
            columnCallStatusID.AllowDBNull = False
            ' A second row with a key already in the table makes Rows.Add throw.
            columnCallStatusID.Unique = True
            columnCallStatusID.AutoIncrement = True
            columnCallStatusID.AutoIncrementSeed = -1
            columnCallStatusID.AutoIncrementStep = -1
            ' An unset column holds the value the store reads a null as, so that it round-trips.
            Me.Columns.Add("CallStatus", GetType(String)).DefaultValue = ""
            ' The key lets FindByCallStatusID use Rows.Find, which throws on a table without one.
            Me.PrimaryKey = New DataColumn() {columnCallStatusID}
        End Sub

        Public Sub AddCallStatusRow(row As CallStatusRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByCallStatusID(callStatusID As Int64) As CallStatusRow
            ' No matching status gives Nothing, so callers check before reading its fields.
            Return CType(Me.Rows.Find(New Object() {callStatusID}), CallStatusRow)
        End Function

        Public Function NewCallStatusRow() As CallStatusRow
            ' Detached until added with AddCallStatusRow, holding the empty-string default for its
            ' text.
            Return CType(Me.NewRow, CallStatusRow)
        End Function
    End Class

    Public Class CallStatusRow
        Inherits DataRow

        ''' <summary>
        ''' Friend keeps this constructor inside the assembly.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CallStatusID() As Int64
            Get
                Return CType(Me("CallStatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallStatusID") = value
            End Set
        End Property

        Public Property CallStatus() As String
            Get
                ' An unset status text reads as the empty string; a cell set to DBNull makes this
                ' cast throw.
                Return CType(Me("CallStatus"), String)
            End Get
            Set(value As String)
                Me("CallStatus") = value
            End Set
        End Property
    End Class
End Class
End Namespace
