Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xPostcodes rows that vwPostcodesDataAdapter finds.
''' </summary>
Public Class vwPostcodesDataSet
    Inherits DataSet

    Public ReadOnly Property xPostcodes() As xPostcodesDataTable
        Get
            ' The name must equal the one given in xPostcodesDataTable's constructor. An unknown
            ' name returns Nothing, and the cast then yields Nothing.
            Return CType(Me.Tables("xPostcodes"), xPostcodesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwPostcodesDataSet")
        ' The table is added only here, so every new vwPostcodesDataSet holds just this one table.
        Me.Tables.Add(New xPostcodesDataTable())
    End Sub

    Public Class xPostcodesDataTable
        Inherits TypedDataTable(Of xPostcodesRow)

        Public Sub New()
            ' The lambda gives TypedDataTable a way to create xPostcodesRow through its Friend
            ' constructor. NewxPostcodesRow's cast relies on it.
            MyBase.New("xPostcodes", Function(builder) New xPostcodesRow(builder))
            Me.Columns.Add("PostcodeID", GetType(Int64))
            ' PostcodeNumber is a String column, unlike the Int64 ID. Its text is kept as stored.
            Me.Columns.Add("PostcodeNumber", GetType(String))
        End Sub

        Public Sub AddxPostcodesRow(row As xPostcodesRow)
            ' Rows.Add throws an ArgumentException for a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxPostcodesRow() As xPostcodesRow
            ' The row is detached until it is passed to AddxPostcodesRow.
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
                ' If the column holds DBNull, this conversion throws InvalidCastException, so
                ' check IsNull("PostcodeID") before reading.
                Return CType(Me("PostcodeID"), Int64)
            End Get
            Set(value As Int64)
                Me("PostcodeID") = value
            End Set
        End Property

        Public Property PostcodeNumber() As String
            Get
                ' A DBNull PostcodeNumber makes this cast throw instead of returning Nothing.
                Return CType(Me("PostcodeNumber"), String)
            End Get
            Set(value As String)
                Me("PostcodeNumber") = value
            End Set
        End Property
    End Class
End Class
End Namespace
