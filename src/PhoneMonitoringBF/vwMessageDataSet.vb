Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the messages that vwMessageDataAdapter finds.
''' </summary>
Public Class vwMessageDataSet
    Inherits DataSet

    Public ReadOnly Property vwMessage() As vwMessageDataTable
        Get
            ' "vwMessage" must match the name in vwMessageDataTable's constructor, or the cast
            ' returns Nothing.
            Return CType(Me.Tables("vwMessage"), vwMessageDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("vwMessageDataSet")
        ' Only the constructor adds the table, so each new vwMessageDataSet holds this one table.
        Me.Tables.Add(New vwMessageDataTable())
    End Sub

    Public Class vwMessageDataTable
        Inherits TypedDataTable(Of vwMessageRow)

        Public Sub New()
            ' The lambda lets TypedDataTable build vwMessageRow instances through their Friend
            ' constructor. NewvwMessageRow's cast depends on it.
            MyBase.New("vwMessage", Function(builder) New vwMessageRow(builder))
            Me.Columns.Add("MessageID", GetType(Int64))
            Me.Columns.Add("MessageDate", GetType(DateTime))
            Me.Columns.Add("Title", GetType(String))
            ' Each message row carries an ID and a display column for both its status and its two
            ' users. StatusID sits beside Status, and FromUserID and ToUserID sit beside FromUser
            ' and ToUser.
            Me.Columns.Add("Message", GetType(String))
            Me.Columns.Add("StatusID", GetType(Int64))
            Me.Columns.Add("Status", GetType(String))
            Me.Columns.Add("FromUserID", GetType(Int64))
            Me.Columns.Add("ToUserID", GetType(Int64))
            Me.Columns.Add("FromUser", GetType(String))
            ' The column types match the vwMessageRow property types one for one. Changing one
            ' type means changing its property's type and cast too.
            Me.Columns.Add("ToUser", GetType(String))
        End Sub

        Public Sub AddvwMessageRow(row As vwMessageRow)
            ' Rows.Add throws an ArgumentException if the row is already in a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewvwMessageRow() As vwMessageRow
            ' NewRow returns a detached row with this table's ten columns. It must be added with
            ' AddvwMessageRow.
            Return CType(Me.NewRow, vwMessageRow)
        End Function
    End Class

    Public Class vwMessageRow
        Inherits DataRow

        ''' <summary>
        ''' Friend limits construction to this assembly, where the table's factory lambda uses it.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property MessageID() As Int64
            Get
                ' If MessageID is DBNull, the Int64 conversion throws InvalidCastException, so
                ' test IsNull("MessageID") before reading.
                Return CType(Me("MessageID"), Int64)
            End Get
            Set(value As Int64)
                Me("MessageID") = value
            End Set
        End Property

        Public Property MessageDate() As DateTime
            Get
                ' A DBNull MessageDate throws on read here. DateTime has no Nothing-like value to
                ' return in its place.
                Return CType(Me("MessageDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("MessageDate") = value
            End Set
        End Property

        Public Property Title() As String
            Get
                ' A DBNull Title makes this cast throw instead of returning Nothing.
                Return CType(Me("Title"), String)
            End Get
            Set(value As String)
                Me("Title") = value
            End Set
        End Property

        Public Property Message() As String
            Get
                ' Message is both the row class's property name and a column name. Me("Message")
                ' indexes the column, not the property.
                Return CType(Me("Message"), String)
            End Get
            Set(value As String)
                Me("Message") = value
            End Set
        End Property

        Public Property StatusID() As Int64
            Get
                ' StatusID throws on DBNull like the other Int64 getters.
                Return CType(Me("StatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("StatusID") = value
            End Set
        End Property

        Public Property Status() As String
            Get
                ' The Status text throws on DBNull, the same as Title.
                Return CType(Me("Status"), String)
            End Get
            Set(value As String)
                Me("Status") = value
            End Set
        End Property

        Public Property FromUserID() As Int64
            Get
                ' FromUserID and ToUserID follow the same DBNull rule as MessageID.
                Return CType(Me("FromUserID"), Int64)
            End Get
            Set(value As Int64)
                Me("FromUserID") = value
            End Set
        End Property

        Public Property ToUserID() As Int64
            Get
                Return CType(Me("ToUserID"), Int64)
            End Get
            Set(value As Int64)
                Me("ToUserID") = value
            End Set
        End Property

        Public Property FromUser() As String
            Get
                ' FromUser and ToUser throw on DBNull, like the other String getters.
                Return CType(Me("FromUser"), String)
            End Get
            Set(value As String)
                Me("FromUser") = value
            End Set
        End Property

        Public Property ToUser() As String
            Get
                Return CType(Me("ToUser"), String)
            End Get
            Set(value As String)
                Me("ToUser") = value
            End Set
        End Property
    End Class
End Class
End Namespace
