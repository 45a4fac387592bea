Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xPostcodes table.
''' </summary>
Public Class xPostcodesDataSet
    Inherits DataSet

    Public ReadOnly Property xPostcodes() As xPostcodesDataTable
        Get
            ' Looks the table up by name; Nothing comes back if that name and the one in the table
            ' constructor differ.
            Return CType(Me.Tables("xPostcodes"), xPostcodesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xPostcodesDataSet")
        Me.Tables.Add(New xPostcodesDataTable())
    End Sub

    Public Class xPostcodesDataTable
        Inherits TypedDataTable(Of xPostcodesRow)

        Public Sub New()
            MyBase.New("xPostcodes", Function(builder) New xPostcodesRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnPostcodeID As DataColumn = Me.Columns.Add("PostcodeID", GetType(Int64))
            ' With Unique below, a missing PostcodeID throws NoNullAllowedException, and a
            ' repeated one throws ConstraintException when the row is in the table.
            columnPostcodeID.AllowDBNull = False
            columnPostcodeID.Unique = True
            columnPostcodeID.AutoIncrement = True
            columnPostcodeID.AutoIncrementSeed = -1
            columnPostcodeID.AutoIncrementStep = -1
            ' PostcodeNumber is text with no uniqueness rule, so two rows may hold the same
            ' number.
            Me.Columns.Add("PostcodeNumber", GetType(String))
            Me.PrimaryKey = New DataColumn() {columnPostcodeID}
        End Sub

        Public Sub AddxPostcodesRow(row As xPostcodesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByPostcodeID(postcodeID As Int64) As xPostcodesRow
            ' Searches only rows already added. It gives Nothing when no row has that ID, and a
            ' pending row answers to its temporary negative ID.
            Return CType(Me.Rows.Find(New Object() {postcodeID}), xPostcodesRow)
        End Function

        Public Function NewxPostcodesRow() As xPostcodesRow
            ' The row is detached until AddxPostcodesRow puts it in Rows.
            Return CType(Me.NewRow, xPostcodesRow)
        End Function
    End Class

    Public Class xPostcodesRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property PostcodeID() As Int64
            Get
                Return CType(Me("PostcodeID"), Int64)
            End Get
            Set(value As Int64)
                Me("PostcodeID") = value
            End Set
        End Property

        Public Property PostcodeNumber() As String
            Get
                ' Reading an unset PostcodeNumber throws InvalidCastException, because the column
                ' accepts DBNull and the cast to String does not.
                Return CType(Me("PostcodeNumber"), String)
            End Get
            Set(value As String)
                Me("PostcodeNumber") = value
            End Set
        End Property
    End Class
End Class
End Namespace
