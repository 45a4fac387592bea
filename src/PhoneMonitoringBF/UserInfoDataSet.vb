Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single UserInfo table.
''' </summary>
Public Class UserInfoDataSet
    Inherits DataSet

    ''' <summary>
    ''' Returns Nothing rather than throwing if the UserInfo table has been removed from Tables,
    ''' since the lookup by name then yields Nothing.
    ''' </summary>
    Public ReadOnly Property UserInfo() As UserInfoDataTable
        Get
            Return CType(Me.Tables("UserInfo"), UserInfoDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("UserInfoDataSet")
        ' The table is added here, so the UserInfo property finds it on a new DataSet; its name
        ' must be the one that property looks up.
        Me.Tables.Add(New UserInfoDataTable())
    End Sub

    Public Class UserInfoDataTable
        Inherits TypedDataTable(Of UserInfoRow)

        Public Sub New()
            MyBase.New("UserInfo", Function(builder) New UserInfoRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnUserInfoID As DataColumn = Me.Columns.Add("UserInfoID", GetType(Int64))
            ' With AllowDBNull off and AutoIncrement on, a row from NewUserInfoRow gets its key
            ' when it is made, so it can be added without setting UserInfoID.
            columnUserInfoID.AllowDBNull = False
            columnUserInfoID.Unique = True
            columnUserInfoID.AutoIncrement = True
            columnUserInfoID.AutoIncrementSeed = -1
            columnUserInfoID.AutoIncrementStep = -1
            ' An unset column holds the value the store reads a null as, so that it round-trips.
            Me.Columns.Add("UserInfoEmail", GetType(String)).DefaultValue = ""
            Me.Columns.Add("UserInfoIsSendNotification", GetType(Boolean)).DefaultValue = False
            Me.Columns.Add("UserInfoFirstName", GetType(String)).DefaultValue = ""
            Me.Columns.Add("UserInfoLastName", GetType(String)).DefaultValue = ""
            Me.Columns.Add("UserInfoEnableDesktopAlert", GetType(Boolean)).DefaultValue = False
            Me.Columns.Add("UserID", GetType(Int64)).DefaultValue = 0L
            ' Rows.Find in FindByUserInfoID needs this key; without it Find throws
            ' MissingPrimaryKeyException.
            Me.PrimaryKey = New DataColumn() {columnUserInfoID}
        End Sub

        ''' <summary>
        ''' Rows.Add throws ArgumentException for a row that belongs to another table, and
        ''' ConstraintException when its UserInfoID duplicates one already present.
        ''' </summary>
        Public Sub AddUserInfoRow(row As UserInfoRow)
            Me.Rows.Add(row)
        End Sub

        Public Function FindByUserInfoID(userInfoID As Int64) As UserInfoRow
            ' Returns Nothing when no row has the key.
            Return CType(Me.Rows.Find(New Object() {userInfoID}), UserInfoRow)
        End Function

        Public Function NewUserInfoRow() As UserInfoRow
            ' NewRow goes through NewRowFromBuilder in TypedDataTable, which builds a UserInfoRow,
            ' so the cast holds; the row is detached, with the next negative key and the column
            ' defaults, until AddUserInfoRow.
            Return CType(Me.NewRow, UserInfoRow)
        End Function
    End Class

    Public Class UserInfoRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so only code in this assembly, such as the table's row function, builds rows.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property UserInfoID() As Int64
            Get
                Return CType(Me("UserInfoID"), Int64)
            End Get
            Set(value As Int64)
                ' Setting a field of an attached unchanged row marks it Modified; the Original
                ' version keeps the key the row was read with.
                Me("UserInfoID") = value
            End Set
        End Property

        Public Property UserInfoEmail() As String
            Get
                ' The cast throws InvalidCastException when the field holds DBNull, which a row
                ' filled from the store can have in any column but UserInfoID.
                Return CType(Me("UserInfoEmail"), String)
            End Get
            Set(value As String)
                Me("UserInfoEmail") = value
            End Set
        End Property

        Public Property UserInfoIsSendNotification() As Boolean
            Get
                Return CType(Me("UserInfoIsSendNotification"), Boolean)
            End Get
            Set(value As Boolean)
                Me("UserInfoIsSendNotification") = value
            End Set
        End Property

        Public Property UserInfoFirstName() As String
            Get
                Return CType(Me("UserInfoFirstName"), String)
            End Get
            Set(value As String)
                Me("UserInfoFirstName") = value
            End Set
        End Property

        Public Property UserInfoLastName() As String
            Get
                Return CType(Me("UserInfoLastName"), String)
            End Get
            Set(value As String)
                Me("UserInfoLastName") = value
            End Set
        End Property

        Public Property UserInfoEnableDesktopAlert() As Boolean
            Get
                Return CType(Me("UserInfoEnableDesktopAlert"), Boolean)
            End Get
            Set(value As Boolean)
                Me("UserInfoEnableDesktopAlert") = value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                Return CType(Me("UserID"), Int64)
            End Get
            Set(value As Int64)
                Me("UserID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
