Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single xUsers table.
''' </summary>
Public Class xUsersDataSet
    Inherits DataSet

    Public ReadOnly Property xUsers() As xUsersDataTable
        Get
            ' Fetches the table by the name the base received in xUsersDataTable. A mismatch
            ' between the two makes this return Nothing.
            Return CType(Me.Tables("xUsers"), xUsersDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("xUsersDataSet")
        ' Created in the constructor, so each instance holds one empty xUsers table before any
        ' fill.
        Me.Tables.Add(New xUsersDataTable())
    End Sub

    Public Class xUsersDataTable
        Inherits TypedDataTable(Of xUsersRow)

        Public Sub New()
            ' The lambda is the base's row factory. NewxUsersRow casts NewRow's result to
            ' xUsersRow, so rows must come from here.
            MyBase.New("xUsers", Function(builder) New xUsersRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnUserID As DataColumn = Me.Columns.Add("UserID", GetType(Int64))
            columnUserID.AllowDBNull = False
            columnUserID.Unique = True
            columnUserID.AutoIncrement = True
            columnUserID.AutoIncrementSeed = -1
            columnUserID.AutoIncrementStep = -1
            ' The four columns after the key are added with the default settings, so each of them
            ' allows nulls, unlike UserID.
            Me.Columns.Add("UserName", GetType(String))
            Me.Columns.Add("UserPassword", GetType(String))
            Me.Columns.Add("UserIsActive", GetType(Boolean))
            Me.Columns.Add("PrivilegeID", GetType(Int64))
            ' FindByUserID's Rows.Find relies on this key. A duplicate UserID raises a
            ' ConstraintException when a row is added or edited.
            Me.PrimaryKey = New DataColumn() {columnUserID}
        End Sub

        Public Sub AddxUsersRow(row As xUsersRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByUserID(userID As Int64) As xUsersRow
            ' Gives back Nothing for an unknown ID. Rows added but not yet saved are found by
            ' their negative IDs.
            Return CType(Me.Rows.Find(New Object() {userID}), xUsersRow)
        End Function

        Public Function NewxUsersRow() As xUsersRow
            ' The row is detached until AddxUsersRow puts it in the table.
            Return CType(Me.NewRow, xUsersRow)
        End Function
    End Class

    Public Class xUsersRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property UserID() As Int64
            Get
                Return CType(Me("UserID"), Int64)
            End Get
            Set(value As Int64)
                Me("UserID") = value
            End Set
        End Property

        Public Property UserName() As String
            Get
                ' A null UserName throws InvalidCastException, because VB will not convert DBNull
                ' to String. Check IsNull("UserName") first.
                Return CType(Me("UserName"), String)
            End Get
            Set(value As String)
                Me("UserName") = value
            End Set
        End Property

        Public Property UserPassword() As String
            Get
                ' Same as UserName: a null password throws on this cast.
                Return CType(Me("UserPassword"), String)
            End Get
            Set(value As String)
                Me("UserPassword") = value
            End Set
        End Property

        Public Property UserIsActive() As Boolean
            Get
                ' A null here throws rather than reading as False, so a row whose UserIsActive was
                ' never set cannot be read.
                Return CType(Me("UserIsActive"), Boolean)
            End Get
            Set(value As Boolean)
                Me("UserIsActive") = value
            End Set
        End Property

        Public Property PrivilegeID() As Int64
            Get
                ' The column allows nulls, but a null cannot be cast to Int64, so a user with no
                ' PrivilegeID throws InvalidCastException here.
                Return CType(Me("PrivilegeID"), Int64)
            End Get
            Set(value As Int64)
                Me("PrivilegeID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
