' Stand-in for the DeKlarit runtime: the helper classes of Deklarit.Utils and the runtime's own
' message table.
Imports System.Globalization

Namespace Deklarit.Utils
    ''' <summary>
    ''' The runtime's messages; the {0} in inex, lock, waschg and del takes a table name.
    ''' </summary>
    Public Class ResourceManager
        Inherits System.Resources.ResourceManager

        Private Shared ReadOnly m_Instance As New ResourceManager()
        Private Shared ReadOnly m_Messages As New Dictionary(Of String, String) From {
            {"inex", "The {0} record does not exist."},
            {"lock", "The {0} record is locked by another user."},
            {"waschg", "The {0} record was changed by another user after it was read."},
            {"del", "The record cannot be deleted: {0} records still refer to it."},
            {"nulldset", "The data set is missing or of the wrong type."},
            {"refinterror", "A record that this one refers to does not exist."}}

        Public Shared ReadOnly Property Instance() As System.Resources.ResourceManager
            Get
                Return m_Instance
            End Get
        End Property

        Public Overrides Function GetString(name As String) As String
            Return GetString(name, Nothing)
        End Function

        Public Overrides Function GetString(name As String, culture As CultureInfo) As String
            Dim message As String = Nothing
            m_Messages.TryGetValue(name, message)
            Return message
        End Function
    End Class

    Public Class Mode
        Public Shared Function FromRowState(state As DataRowState) As StatementType
            Select Case state
                Case DataRowState.Added
                    Return StatementType.Insert
                Case DataRowState.Deleted
                    Return StatementType.Delete
                Case DataRowState.Modified
                    Return StatementType.Update
                Case Else
                    Return StatementType.Select
            End Select
        End Function
    End Class

    Public Class DataSetUtil
        ''' <summary>
        ''' A detached row of the same typed table holding the Original values of a deleted row.
        ''' </summary>
        Public Shared Function CloneOriginalDataRow(row As DataRow) As DataRow
            Dim copy As DataRow = row.Table.NewRow()
            For Each column As DataColumn In row.Table.Columns
                copy(column) = row(column, DataRowVersion.Original)
            Next
            Return copy
        End Function
    End Class

    Public Class StringUtil
        ''' <summary>
        ''' Compares a row's original value with the stored one; a null stands for the empty
        ''' string and trailing blanks do not count.
        ''' </summary>
        Public Shared Function ObjectStringEquals(original As Object, current As String) As Boolean
            Dim text As String = If(original Is Nothing OrElse IsDBNull(original), "", original.ToString())
            Return text.TrimEnd() = If(current, "").TrimEnd()
        End Function
    End Class

    Public Class DateTimeUtil
        Public Shared Function ResetMilliseconds(value As Date) As Date
            Return New Date(value.Year, value.Month, value.Day, value.Hour, value.Minute, value.Second, value.Kind)
        End Function

        Public Shared Function ResetMillisecondsObject(value As Object) As Object
            If TypeOf value Is Date Then
                Return ResetMilliseconds(CDate(value))
            End If
            Return value
        End Function

        ''' <summary>
        ''' A null stands for Date.MinValue, the value the data store reads for a null date.
        ''' </summary>
        Public Shared Function ObjectDateTimeEquals(original As Object, current As Date) As Boolean
            Dim value As Date = If(original Is Nothing OrElse IsDBNull(original), Date.MinValue, CDate(original))
            Return ResetMilliseconds(value) = ResetMilliseconds(current)
        End Function
    End Class

    Public Class DataTypeUtil
    End Class

    Public Class SpecialCharacterUtil
    End Class

    Public Class SqlExpression
    End Class
End Namespace
