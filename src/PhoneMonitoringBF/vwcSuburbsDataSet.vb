Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the keys of the xSuburbs rows that vwcSuburbsDataAdapter finds.
''' </summary>
Public Class vwcSuburbsDataSet
    Inherits DataSet

    Public ReadOnly Property xSuburbs() As xSuburbsDataTable
        Get
            ' Looks up "xSuburbs"; it must match xSuburbsDataTable's constructor or this returns
            ' Nothing.
            Return CType(Me.Tables("xSuburbs"), xSuburbsDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwcSuburbsDataSet")
        ' Each instance owns its table.
        Me.Tables.Add(New xSuburbsDataTable())
    End Sub

    Public Class xSuburbsDataTable
        Inherits TypedDataTable(Of xSuburbsRow)

        Public Sub New()
            ' One column, matching the adapter's single-column select list; the lambda builds
            ' xSuburbsRow objects for NewxSuburbsRow's cast.
            MyBase.New("xSuburbs", Function(builder) New xSuburbsRow(builder))
            Me.Columns.Add("SuburbID", GetType(Int64))
        End Sub

        Public Sub AddxSuburbsRow(row As xSuburbsRow)
            ' Throws ArgumentException for a row already in this table or another.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSuburbsRow() As xSuburbsRow
            ' Detached, with SuburbID DBNull, until added.
            Return CType(Me.NewRow, xSuburbsRow)
        End Function
    End Class

    Public Class xSuburbsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property SuburbID() As Int64
            Get
                ' Throws InvalidCastException while SuburbID holds DBNull.
                Return CType(Me("SuburbID"), Int64)
            End Get
            Set(value As Int64)
                Me("SuburbID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
