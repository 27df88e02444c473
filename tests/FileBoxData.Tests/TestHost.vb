Imports System.IO
Imports DevExpress.ExpressApp
Imports DevExpress.Xpo.DB
Imports PrisaTra.FileBox.Simple.Module

' A host application set up with the file box's data module (which pulls in the rest) on a fresh SQLite file.
Public Class TestHost
    Inherits XafApplication

    ''' <summary>
    ''' Public so that tests can read the file directly and a second host can be opened on it.
    ''' </summary>
    Public ReadOnly DatabaseFile As String

    Public Sub New(Optional databaseFile As String = Nothing)
        ' Without a path, the host uses a new temp file named with a 32-digit hex Guid, so every
        ' such host starts empty.
        Me.DatabaseFile = If(databaseFile, Path.Combine(Path.GetTempPath(), "filebox-" & Guid.NewGuid().ToString("N") & ".db"))
        Modules.Add(New PrisaTra_FileBox_Simple_ModuleModule())
        ConnectionString = SQLiteConnectionProvider.GetConnectionString(Me.DatabaseFile)
        ' With UpdateDatabaseAlways, the CheckCompatibility call below creates the schema and runs
        ' the module updaters before any object space exists.
        DatabaseUpdateMode = DatabaseUpdateMode.UpdateDatabaseAlways
        Setup()
        CheckCompatibility()
    End Sub

    Public Function RawColumn(table As String, column As String) As Byte()
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DatabaseFile)
            connection.Open()
            Using command As New Mono.Data.Sqlite.SqliteCommand("SELECT """ & column & """ FROM """ & table & """", connection)
                ' ExecuteScalar gives the first column of the first row, so only the first stored
                ' value is returned.
                Return CType(command.ExecuteScalar(), Byte())
            End Using
        End Using
    End Function
End Class
