' Stand-in for the capture system's workspace (Kofax.KfxDb), which can't be had here. Its settings are
' values of the installation's registry key: ServerPath, the folder of the catalog database
' BatchCatalog.db and of the per-batch databases in Batches; BatchesInSQL, "1" when the batch tables
' are in the catalog.
Imports System.IO
Imports Microsoft.Win32
Imports Kofax.IKfxDb
Imports Mono.Data.Sqlite

Namespace Kofax.KfxDb

    Public Class KfxWorkspace

        Private ReadOnly catalogPath As String

        Public ReadOnly Property BatchDatabaseFolder As String
        Public ReadOnly Property BatchesInSQL As Boolean

        ''' <summary>
        ''' Creates a missing catalog from the stand-in's schema.
        ''' </summary>
        Public Sub New()
            Dim serverPath As String
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Kofax Image Products\Ascent Capture\3.0", False)
                serverPath = CStr(key.GetValue("ServerPath"))
                BatchesInSQL = CStr(key.GetValue("BatchesInSQL")) = "1"
            End Using
            BatchDatabaseFolder = Path.Combine(serverPath, "Batches")
            catalogPath = Path.Combine(serverPath, "BatchCatalog.db")
            If Not File.Exists(catalogPath) Then
                Using conn As New SqliteConnection("Data Source=" & catalogPath),
                      schema As New StreamReader(GetType(KfxWorkspace).Assembly.GetManifestResourceStream("Schema.sql"))
                    conn.Open()
                    Using cmd As New SqliteCommand(schema.ReadToEnd(), conn)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End If
        End Sub

        Public ReadOnly Property BatchCatalogConnection As IKfxConnection
            Get
                Return New KfxSqliteConnection(catalogPath)
            End Get
        End Property

        ''' <summary>
        ''' Connects to the existing database file at path; the two Booleans have no meaning here.
        ''' </summary>
        Public Function GetAdoMdbConnection(ByVal path As String, ByVal flag1 As Boolean, ByVal flag2 As Boolean) As IKfxConnection
            Return New KfxSqliteConnection(path)
        End Function

    End Class

End Namespace
