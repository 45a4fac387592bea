Imports System.Globalization
Imports System.Reflection

Namespace PhoneMonitoringBF

''' <summary>
''' Reads and saves one base table through its typed DataSet, the way the generated adapters do,
''' for the x* adapters that name the table, its columns and its references. The first column is
''' the key. A null read from the store is kept as DBNull in the row.
''' </summary>
Public MustInherit Class TableDataAdapter
    Inherits DataAdapterBase

    Private ReadOnly m_TableName As String
    Private ReadOnly m_IsIdentity As Boolean
    Private ReadOnly m_Columns() As String
    Private ReadOnly m_Types() As DbType
    Private ReadOnly m_ForeignKeys() As String
    Private ReadOnly m_ReferencedBy() As String

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' foreignKeys pairs a column with the table whose key of the same name it refers to, as
    ''' "PrivilegeID=xPrivileges"; referencedBy pairs a table that refers to this one with its
    ''' column, as "xUsers=PrivilegeID".
    ''' </summary>
    Protected Sub New(ByVal tableName As String, ByVal isIdentity As Boolean, ByVal columns() As String, ByVal types() As DbType,
                      ByVal foreignKeys() As String, ByVal referencedBy() As String)
        m_TableName = tableName
        m_IsIdentity = isIdentity
        m_Columns = columns
        m_Types = types
        m_ForeignKeys = foreignKeys
        m_ReferencedBy = referencedBy
    End Sub

    ''' <summary>
    ''' Loads every row of the table into the DataSet's table of the same name.
    ''' </summary>
    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer
        Return FillRows(dataSet, Nothing, Nothing, 0, -1)
    End Function

    Public Overrides Function Update(ByVal dataSet As DataSet) As Integer
        Return UpdateRows(dataSet)
    End Function

    ''' <summary>
    ''' Loads the row with this key; False when there is none.
    ''' </summary>
    Protected Function FillByKey(ByVal dataSet As DataSet, ByVal key As Object) As Boolean
        Return FillRows(dataSet, m_Columns(0), key, 0, -1) > 0
    End Function

    ''' <summary>
    ''' Loads the row with this key, and throws when there is none.
    ''' </summary>
    Protected Function FillOrThrow(ByVal dataSet As DataSet, ByVal key As Object) As Integer
        If Not FillByKey(dataSet, key) Then
            Throw New Deklarit.DataNotFoundException(Message("inex"))
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Loads the rows whose column holds the value (all rows when column is Nothing), ordered by
    ''' key; startRow rows are skipped and at most maxRows loaded, all when maxRows is negative.
    ''' Returns the number of rows loaded.
    ''' </summary>
    Protected Function FillRows(ByVal dataSet As DataSet, ByVal column As String, ByVal value As Object,
                                ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Dim whereString As String = If(column Is Nothing, "", " WHERE TM1.[" & column & "] = @value")
        Dim scmdbuf As String = PagedSelect("TM1.[" & String.Join("], TM1.[", m_Columns) & "]", "[" & m_TableName & "] TM1 WITH (NOLOCK)", whereString,
                                            "TM1.[" & m_Columns(0) & "]", startRow, maxRows)
        Initialize()
        Try
            Dim cm As ReadWriteCommand = connDefault.GetCommand(scmdbuf, False)
            If column IsNot Nothing Then
                cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@value", m_Types(Array.IndexOf(m_Columns, column))))
                cm.SetParameter(0, value)
            End If
            Dim rowCount As Integer = LoadRows(cm, dataSet.Tables(m_TableName), m_Columns)
            dataSet.AcceptChanges()
            Return rowCount
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows whose column holds the value, or all rows when column is Nothing.
    ''' </summary>
    Protected Function CountRows(ByVal column As String, ByVal value As Object) As Integer
        Initialize()
        Try
            Dim cm As ReadWriteCommand = connDefault.GetCommand("SELECT COUNT(*) FROM [" & m_TableName & "] WITH (NOLOCK)" &
                If(column Is Nothing, "", " WHERE [" & column & "] = @value"), False)
            If column IsNot Nothing Then
                cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@value", m_Types(Array.IndexOf(m_Columns, column))))
                cm.SetParameter(0, value)
            End If
            Dim reader As IDataReader = cm.FetchData()
            Dim recordCount As Integer = If(reader.IsDBNull(0), 0, reader.GetInt32(0))
            reader.Close()
            Return recordCount
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Inserts, updates and deletes the changed rows in table order, all in one transaction that
    ''' any failure rolls back. A row changed or removed by someone else since it was read raises
    ''' DataChangedException; a missing referenced row ForeignKeyNotFoundException; the delete of a
    ''' row that others still refer to InvalidDeleteException.
    ''' </summary>
    Protected Function UpdateRows(ByVal dataSet As DataSet) As Integer
        If dataSet Is Nothing OrElse dataSet.Tables(m_TableName) Is Nothing Then
            Throw New ArgumentException(Deklarit.Utils.ResourceManager.Instance.GetString("nulldset"))
        End If
        Dim rowCount As Integer = 0
        Initialize()
        Try
            connDefault.BeginTransaction()
            For Each row As DataRow In dataSet.Tables(m_TableName).Rows.Cast(Of DataRow).ToArray()
                Select Case row.RowState
                    Case DataRowState.Added
                        InsertRow(row)
                    Case DataRowState.Modified
                        CheckOptimisticConcurrency(row)
                        UpdateRow(row)
                    Case DataRowState.Deleted
                        CheckOptimisticConcurrency(row)
                        DeleteRow(row)
                    Case Else
                        Continue For
                End Select
                rowCount += 1
            Next
            dataSet.AcceptChanges()
            connDefault.Commit()
        Catch
            connDefault.Rollback()
            Throw
        Finally
            Cleanup()
        End Try
        Return rowCount
    End Function

    Private Sub InsertRow(ByVal row As DataRow)
        Dim first As Integer = If(m_IsIdentity, 1, 0)
        Dim names As New List(Of String)
        For i As Integer = first To m_Columns.Length - 1
            names.Add(m_Columns(i))
        Next
        Dim cm As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [" & m_TableName & "] ([" & String.Join("], [", names) & "]) VALUES (@" &
            String.Join(", @", names) & ")" & If(m_IsIdentity, "; SELECT SCOPE_IDENTITY()", ""), False)
        AddParameters(cm, row, first, DataRowVersion.Current)
        cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKey
        If m_IsIdentity Then
            Dim reader As IDataReader = cm.FetchData()
            If Not cm.ForeignKeyError Then
                row(m_Columns(0)) = Convert.ToInt64(reader.GetDecimal(0))
            End If
            reader.Close()
        Else
            cm.ExecuteStmt()
        End If
        If cm.ForeignKeyError Then
            CheckForeignKeys(row)
        End If
    End Sub

    ''' <summary>
    ''' A key that is not an identity is set too; the row is found by the key it was read with.
    ''' </summary>
    Private Sub UpdateRow(ByVal row As DataRow)
        Dim first As Integer = If(m_IsIdentity, 1, 0)
        Dim assignments As New List(Of String)
        For i As Integer = first To m_Columns.Length - 1
            assignments.Add("[" & m_Columns(i) & "]=@" & m_Columns(i))
        Next
        Dim cm As ReadWriteCommand = connDefault.GetCommand("UPDATE [" & m_TableName & "] SET " & String.Join(", ", assignments) &
            " WHERE [" & m_Columns(0) & "] = @Original" & m_Columns(0), False)
        AddParameters(cm, row, first, DataRowVersion.Current)
        cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@Original" & m_Columns(0), m_Types(0)))
        cm.SetParameter(m_Columns.Length - first, row(m_Columns(0), DataRowVersion.Original))
        cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKey
        cm.ExecuteStmt()
        If cm.ForeignKeyError Then
            CheckForeignKeys(row)
        End If
    End Sub

    Private Sub DeleteRow(ByVal row As DataRow)
        Dim cm As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [" & m_TableName & "] WHERE [" & m_Columns(0) & "] = @" & m_Columns(0), False)
        cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@" & m_Columns(0), m_Types(0)))
        cm.SetParameter(0, row(m_Columns(0), DataRowVersion.Original))
        cm.ErrorMask = cm.ErrorMask Or ErrorMask.Reference
        cm.ExecuteStmt()
        If cm.ForeignKeyError Then
            CheckDeleteErrors(row(m_Columns(0), DataRowVersion.Original))
        End If
    End Sub

    Private Sub AddParameters(ByVal cm As ReadWriteCommand, ByVal row As DataRow, ByVal first As Integer, ByVal version As DataRowVersion)
        For i As Integer = first To m_Columns.Length - 1
            cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@" & m_Columns(i), m_Types(i)))
            If m_Types(i) = DbType.DateTime Then
                cm.SetParameterDateTimeObject(i - first, row(m_Columns(i), version))
            Else
                cm.SetParameter(i - first, row(m_Columns(i), version))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares the stored row with the values the row was read with. UPDLOCK keeps the stored
    ''' row locked until the transaction ends. Binary columns are not compared.
    ''' </summary>
    Private Sub CheckOptimisticConcurrency(ByVal row As DataRow)
        Dim cm As ReadWriteCommand = connDefault.GetCommand("SELECT [" & String.Join("], [", m_Columns) & "] FROM [" & m_TableName &
            "] WITH (UPDLOCK) WHERE [" & m_Columns(0) & "] = @" & m_Columns(0), False)
        cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@" & m_Columns(0), m_Types(0)))
        cm.SetParameter(0, row(m_Columns(0), DataRowVersion.Original))
        Dim reader As IDataReader = cm.FetchData()
        If cm.Locked Then
            reader.Close()
            Throw New Deklarit.DataLockedException(Message("lock"))
        End If
        Dim changed As Boolean = Not cm.HasMoreRows
        For i As Integer = 1 To m_Columns.Length - 1
            If changed Then
                Exit For
            End If
            Dim original As Object = row(m_Columns(i), DataRowVersion.Original)
            Select Case m_Types(i)
                Case DbType.Binary
                Case DbType.AnsiString, DbType.String
                    changed = Not Deklarit.Utils.StringUtil.ObjectStringEquals(original, dsDefault.Db.GetString(reader, i))
                Case DbType.DateTime
                    changed = Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(original, dsDefault.Db.GetDateTime(reader, i))
                Case Else
                    changed = IsDBNull(original) <> reader.IsDBNull(i) OrElse
                        (Not IsDBNull(original) AndAlso Not original.Equals(Convert.ChangeType(reader.GetValue(i), original.GetType(), CultureInfo.InvariantCulture)))
            End Select
        Next
        reader.Close()
        If changed Then
            Throw New Deklarit.DataChangedException(Message("waschg"))
        End If
    End Sub

    ''' <summary>
    ''' Finds the reference whose row is missing.
    ''' </summary>
    Private Sub CheckForeignKeys(ByVal row As DataRow)
        For Each foreignKey As String In m_ForeignKeys
            Dim parts() As String = foreignKey.Split("="c)
            If Not IsDBNull(row(parts(0))) AndAlso Not Exists(parts(1), parts(0), row(parts(0))) Then
                Throw New Deklarit.ForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString(parts(1))))
            End If
        Next
        Throw New Deklarit.ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Finds the table whose rows still refer to the deleted key.
    ''' </summary>
    Private Sub CheckDeleteErrors(ByVal key As Object)
        For Each reference As String In m_ReferencedBy
            Dim parts() As String = reference.Split("="c)
            If Exists(parts(0), parts(1), key) Then
                Throw New Deklarit.InvalidDeleteException(String.Format(resourceManager.GetString("del"), parts(0)))
            End If
        Next
        Throw New Deklarit.InvalidDeleteException(String.Format(resourceManager.GetString("del"), m_TableName))
    End Sub

    Private Function Exists(ByVal table As String, ByVal column As String, ByVal value As Object) As Boolean
        Dim cm As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 1 FROM [" & table & "] WITH (NOLOCK) WHERE [" & column & "] = @value", False)
        cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@value", DbType.Int64))
        cm.SetParameter(0, value)
        Dim reader As IDataReader = cm.FetchData()
        reader.Close()
        Return cm.HasMoreRows
    End Function

    Private Function Message(ByVal key As String) As String
        Return String.Format(CultureInfo.InvariantCulture, resourceManager.GetString(key), resourceManagerTables.GetString(m_TableName))
    End Function

    ''' <summary>
    ''' A new DataStore and connection serve each operation; with no transaction set, the one on
    ''' the thread's named data slot is joined.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        dsDefault = NewDataStore()
        connDefault = GetConnection(dsDefault)
    End Sub

    Private Sub Cleanup()
        dsDefault.Dispose()
    End Sub
End Class
End Namespace
