Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the xStatus rows that vwStatusDataAdapter finds.
''' </summary>
Public Class vwStatusDataSet
    Inherits DataSet

    ''' <summary>
    ''' Looks the table up by the name "xStatus" that xStatusDataTable's constructor gives it; if
    ''' the two names ever differ, Tables returns Nothing and so does this property.
    ''' </summary>
    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            Return CType(Me.Tables("xStatus"), xStatusDataTable)
        End Get
    End Property

    ''' <summary>
    ''' Each instance builds its own xStatusDataTable, so the xStatus property finds a table unless
    ''' a caller removes it.
    ''' </summary>
    Public Sub New()
        MyBase.New("vwStatusDataSet")
        Me.Tables.Add(New xStatusDataTable())
    End Sub

    Public Class xStatusDataTable
        Inherits TypedDataTable(Of xStatusRow)

        Public Sub New()
            ' The lambda gives the base class a way to build xStatusRow objects from a
            ' DataRowBuilder; NewxStatusRow casts NewRow's result to xStatusRow and depends on
            ' rows being made this way.
            MyBase.New("xStatus", Function(builder) New xStatusRow(builder))
            Me.Columns.Add("StatusID", GetType(Int64))
            Me.Columns.Add("StatusName", GetType(String))
        End Sub

        Public Sub AddxStatusRow(row As xStatusRow)
            ' Rows.Add throws ArgumentException when the row already belongs to this table or to
            ' another one.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxStatusRow() As xStatusRow
            ' The new row is detached, and its fields hold DBNull until set; it joins the table
            ' only through AddxStatusRow.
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
                ' CType throws InvalidCastException when the field holds DBNull, as it does in a
                ' new row whose StatusID was never set.
                Return CType(Me("StatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("StatusID") = value
            End Set
        End Property

        Public Property StatusName() As String
            Get
                Return CType(Me("StatusName"), String)
            End Get
            Set(value As String)
                Me("StatusName") = value
            End Set
        End Property
    End Class
End Class
End Namespace
