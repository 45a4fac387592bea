Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single Call table; xUserLoggedByUserName is the name of the user who logged the call.
''' </summary>
Public Class CallsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Call is a Visual Basic keyword, so the property name is written in brackets, and callers may
    ''' need them too.
    ''' </summary>
    Public ReadOnly Property [Call]() As CallDataTable
        Get
            ' The table is looked up by name each time and is Nothing only if the one the
            ' constructor added was removed.
            Return CType(Me.Tables("Call"), CallDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("CallsDataSet")
        Me.Tables.Add(New CallDataTable())
    End Sub

    Public Class CallDataTable
        Inherits TypedDataTable(Of CallRow)

        Public Sub New()
            ' The lambda builds a CallRow from the DataRowBuilder; the casts in NewCallRow and
            ' FindBycallID expect every row to be of that type.
            MyBase.New("Call", Function(builder) New CallRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columncallID As DataColumn = Me.Columns.Add("callID", GetType(Int64))
            columncallID.AllowDBNull = False
            ' A second row with a callID already in the table makes Rows.Add throw a
            ' ConstraintException.
            columncallID.Unique = True
            columncallID.AutoIncrement = True
            columncallID.AutoIncrementSeed = -1
            columncallID.AutoIncrementStep = -1
            ' An unset column holds the value the store reads a null as, so that it round-trips.
            Me.Columns.Add("CallDate", GetType(DateTime)).DefaultValue = Date.MinValue
            Me.Columns.Add("CallEnquiry", GetType(String)).DefaultValue = ""
            Me.Columns.Add("CallNotes", GetType(String)).DefaultValue = ""
            ' CustomerID is a separate column from ContactID and starts at 0 like every other
            ' link.
            Me.Columns.Add("CustomerID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("CallCompletedDate", GetType(DateTime)).DefaultValue = Date.MinValue
            Me.Columns.Add("CallPendingDate", GetType(DateTime)).DefaultValue = Date.MinValue
            Me.Columns.Add("CallFollowupDate", GetType(DateTime)).DefaultValue = Date.MinValue
            Me.Columns.Add("CallContactPhone", GetType(String)).DefaultValue = ""
            Me.Columns.Add("CallContactFax", GetType(String)).DefaultValue = ""
            Me.Columns.Add("CallContactMobile", GetType(String)).DefaultValue = ""
            Me.Columns.Add("CallContactEmail", GetType(String)).DefaultValue = ""
            ' The logged-by name is a text column of its own beside xUserLoggedByUserID; nothing
            ' in this table keeps the two in step.
            Me.Columns.Add("xUserLoggedByUserName", GetType(String)).DefaultValue = ""
            Me.Columns.Add("CallReferralID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("CallPriorityID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("CallStatusID", GetType(Int64)).DefaultValue = 0L
            ' UserID and xUserLoggedByUserID are separate user links; both start at 0 and may hold
            ' the same ID.
            Me.Columns.Add("UserID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("xUserLoggedByUserID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("ContactID", GetType(Int64)).DefaultValue = 0L
            ' Like the other links, these start at 0 and read back as 0 when never set.
            Me.Columns.Add("CompanyTradeAsID", GetType(Int64)).DefaultValue = 0L
            Me.Columns.Add("CallEnquiryTypeID", GetType(Int64)).DefaultValue = 0L
            ' The key is what FindBycallID searches; Rows.Find throws without one.
            Me.PrimaryKey = New DataColumn() {columncallID}
        End Sub

        Public Sub AddCallRow(row As CallRow)
            ' A row must come from this table and not already belong to one, or Rows.Add throws;
            ' the key rules are checked here.
            Me.Rows.Add(row)
        End Sub

        Public Function FindBycallID(callID As Int64) As CallRow
            ' Nothing is returned when no call has this key, and the cast passes it on.
            Return CType(Me.Rows.Find(New Object() {callID}), CallRow)
        End Function

        Public Function NewCallRow() As CallRow
            ' The new row is detached, with every default above, until AddCallRow adds it.
            Return CType(Me.NewRow, CallRow)
        End Function
    End Class

    Public Class CallRow
        Inherits DataRow

        ''' <summary>
        ''' Only this assembly builds rows directly; others call NewCallRow.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property callID() As Int64
            Get
                ' Once a row is added and before the store assigns its key, this reads a negative
                ' number, the first new call -1 and the next -2.
                Return CType(Me("callID"), Int64)
            End Get
            Set(value As Int64)
                Me("callID") = value
            End Set
        End Property

        Public Property CallDate() As DateTime
            Get
                ' A call whose date was never set reads Date.MinValue.
                Return CType(Me("CallDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("CallDate") = value
            End Set
        End Property

        Public Property CallEnquiry() As String
            Get
                ' A cell explicitly set to DBNull makes this cast throw; the empty default only
                ' covers a column left unset.
                Return CType(Me("CallEnquiry"), String)
            End Get
            Set(value As String)
                Me("CallEnquiry") = value
            End Set
        End Property

        Public Property CallNotes() As String
            Get
                ' Notes left unset read as the empty string.
                Return CType(Me("CallNotes"), String)
            End Get
            Set(value As String)
                Me("CallNotes") = value
            End Set
        End Property

        Public Property CustomerID() As Int64
            Get
                ' A value of 0 means no customer was linked.
                Return CType(Me("CustomerID"), Int64)
            End Get
            Set(value As Int64)
                Me("CustomerID") = value
            End Set
        End Property

        Public Property CallCompletedDate() As DateTime
            Get
                ' A value of Date.MinValue here means the call has no completion date, and callers
                ' must compare with it rather than test for DBNull.
                Return CType(Me("CallCompletedDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("CallCompletedDate") = value
            End Set
        End Property

        Public Property CallPendingDate() As DateTime
            Get
                ' Reads Date.MinValue when no pending date was set.
                Return CType(Me("CallPendingDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("CallPendingDate") = value
            End Set
        End Property

        Public Property CallFollowupDate() As DateTime
            Get
                ' Reads Date.MinValue when no follow-up date was set.
                Return CType(Me("CallFollowupDate"), DateTime)
            End Get
            Set(value As DateTime)
                Me("CallFollowupDate") = value
            End Set
        End Property

        Public Property CallContactPhone() As String
            Get
                ' Each contact detail is a separate text column, and any left unset reads as the
                ' empty string.
                Return CType(Me("CallContactPhone"), String)
            End Get
            Set(value As String)
                Me("CallContactPhone") = value
            End Set
        End Property

        Public Property CallContactFax() As String
            Get
                Return CType(Me("CallContactFax"), String)
            End Get
            Set(value As String)
                Me("CallContactFax") = value
            End Set
        End Property

        Public Property CallContactMobile() As String
            Get
                Return CType(Me("CallContactMobile"), String)
            End Get
            Set(value As String)
                Me("CallContactMobile") = value
            End Set
        End Property

        Public Property CallContactEmail() As String
            Get
                Return CType(Me("CallContactEmail"), String)
            End Get
            Set(value As String)
                Me("CallContactEmail") = value
            End Set
        End Property

        Public Property xUserLoggedByUserName() As String
            Get
                ' Holds whatever name was put into the row; setting xUserLoggedByUserID does not
                ' change it.
                Return CType(Me("xUserLoggedByUserName"), String)
            End Get
            Set(value As String)
                Me("xUserLoggedByUserName") = value
            End Set
        End Property

        Public Property CallReferralID() As Int64
            Get
                ' A value of 0 means no referral source was set.
                Return CType(Me("CallReferralID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallReferralID") = value
            End Set
        End Property

        Public Property CallPriorityID() As Int64
            Get
                ' A value of 0 means no priority was set.
                Return CType(Me("CallPriorityID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallPriorityID") = value
            End Set
        End Property

        Public Property CallStatusID() As Int64
            Get
                ' The status is held only as an ID, so its text needs a separate lookup by this
                ' value.
                Return CType(Me("CallStatusID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallStatusID") = value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                ' A value of 0 means no user was assigned.
                Return CType(Me("UserID"), Int64)
            End Get
            Set(value As Int64)
                Me("UserID") = value
            End Set
        End Property

        Public Property xUserLoggedByUserID() As Int64
            Get
                ' Kept apart from UserID, so the user who logged the call can differ from the one
                ' assigned.
                Return CType(Me("xUserLoggedByUserID"), Int64)
            End Get
            Set(value As Int64)
                Me("xUserLoggedByUserID") = value
            End Set
        End Property

        Public Property ContactID() As Int64
            Get
                ' A value of 0 means no contact was linked.
                Return CType(Me("ContactID"), Int64)
            End Get
            Set(value As Int64)
                Me("ContactID") = value
            End Set
        End Property

        Public Property CompanyTradeAsID() As Int64
            Get
                ' A value of 0 means no trade-as was linked.
                Return CType(Me("CompanyTradeAsID"), Int64)
            End Get
            Set(value As Int64)
                Me("CompanyTradeAsID") = value
            End Set
        End Property

        Public Property CallEnquiryTypeID() As Int64
            Get
                ' A value of 0 means no enquiry type was set.
                Return CType(Me("CallEnquiryTypeID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallEnquiryTypeID") = value
            End Set
        End Property
    End Class
End Class
End Namespace
