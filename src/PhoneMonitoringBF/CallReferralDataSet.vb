Option Strict Off
Option Explicit On

Namespace PhoneMonitoringBF
''' <summary>
''' Typed DataSet holding the single CallReferral table.
''' </summary>
Public Class CallReferralDataSet
    Inherits DataSet

    ''' <summary>
    ''' Finds the table by name on each call; Nothing comes back only if the table added by the
    ''' constructor was removed.
    ''' </summary>
    Public ReadOnly Property CallReferral() As CallReferralDataTable
        Get
            Return CType(Me.Tables("CallReferral"), CallReferralDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New("CallReferralDataSet")
        Me.Tables.Add(New CallReferralDataTable())
    End Sub

    Public Class CallReferralDataTable
        Inherits TypedDataTable(Of CallReferralRow)

        Public Sub New()
            ' The lambda turns each DataRowBuilder into a CallReferralRow, the type the casts in
            ' NewCallReferralRow and FindByCallReferralID expect.
            MyBase.New("CallReferral", Function(builder) New CallReferralRow(builder))
            ' New rows get keys -1, -2 and so on until the store assigns the real one.
            Dim columnCallReferralID As DataColumn = Me.Columns.Add("CallReferralID", GetType(Int64))
            columnCallReferralID.AllowDBNull = False
            ' Unique makes Rows.Add throw a ConstraintException for a key already in the table.
            columnCallReferralID.Unique = True
            columnCallReferralID.AutoIncrement = True
            columnCallReferralID.AutoIncrementSeed = -1
            columnCallReferralID.AutoIncrementStep = -1
            ' An unset column holds the value the store reads a null as, so that it round-trips.
            Me.Columns.Add("CallReferralSource", GetType(String)).DefaultValue = ""
            ' FindByCallReferralID depends on this key; Rows.Find throws
            ' MissingPrimaryKeyException without one.
            Me.PrimaryKey = New DataColumn() {columnCallReferralID}
        End Sub

        Public Sub AddCallReferralRow(row As CallReferralRow)
            ' The row must come from this table's NewCallReferralRow and not already be in a
            ' table, or Rows.Add throws.
            Me.Rows.Add(row)
        End Sub

        Public Function FindByCallReferralID(callReferralID As Int64) As CallReferralRow
            ' A key with no matching row gives Nothing, which the cast passes on unchanged.
            Return CType(Me.Rows.Find(New Object() {callReferralID}), CallReferralRow)
        End Function

        Public Function NewCallReferralRow() As CallReferralRow
            ' The row has its defaults but is not in the table until AddCallReferralRow is called.
            Return CType(Me.NewRow, CallReferralRow)
        End Function
    End Class

    Public Class CallReferralRow
        Inherits DataRow

        ''' <summary>
        ''' Friend limits direct construction to this assembly.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CallReferralID() As Int64
            Get
                Return CType(Me("CallReferralID"), Int64)
            End Get
            Set(value As Int64)
                Me("CallReferralID") = value
            End Set
        End Property

        Public Property CallReferralSource() As String
            Get
                ' A source never set reads as the empty string, but one set to DBNull makes this
                ' cast throw.
                Return CType(Me("CallReferralSource"), String)
            End Get
            Set(value As String)
                Me("CallReferralSource") = value
            End Set
        End Property
    End Class
End Class
End Namespace
