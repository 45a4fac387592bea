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
End Class
