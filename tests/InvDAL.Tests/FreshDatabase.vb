Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests that use the database: each test starts on a new stand-in file, which gets
''' the record classes' tables on its first statement.
''' </summary>
Public MustInherit Class FreshDatabase
    Protected Const DbFile As String = "invdal-tests.db"

    Protected Sub New()
        File.Delete(DbFile)
    End Sub
End Class
