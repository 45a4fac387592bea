Imports Microsoft.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts from a new database: the configured file is removed, and the data store
''' builds it again from Schema.sql when it is first opened.
''' </summary>
Public MustInherit Class DatabaseTest
    Protected Sub New()
        System.IO.File.Delete(New SqliteConnectionStringBuilder(Configuration.ConnectionString).DataSource)
    End Sub

    ''' <summary>
    ''' Runs SQL straight on the database, for rows whose own adapter the test does not exercise;
    ''' returns the key of the last row inserted.
    ''' </summary>
    Protected Shared Function Execute(sql As String) As Long
        Using connection As IDbConnection = Deklarit.Data.DataStore.OpenConnection(Configuration.ConnectionString)
            Using command As IDbCommand = connection.CreateCommand()
                command.CommandText = sql & "; SELECT last_insert_rowid()"
                Return CLng(command.ExecuteScalar())
            End Using
        End Using
    End Function
End Class
