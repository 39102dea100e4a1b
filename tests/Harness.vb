Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports Mono.Data.Sqlite
Imports KC_Batch_Removal_and_Export_Utility.My

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sets up what the program reads when it starts: the installation's registry key, pointing at a
''' new server folder with an empty catalog, and the main form as the program opens it.
''' </summary>
Friend Module Harness

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "kcbr-tests-" & Process.GetCurrentProcess().Id)

    Sub New()
        ' Keeps the stand-in's registry inside the test folder; read once, on first use.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"))
    End Sub

    ''' <summary>
    ''' A new server folder with an empty catalog, and the program's cached workspace dropped.
    ''' </summary>
    Function NewServer(ByVal batchesInSql As Boolean) As String
        Dim server As String = Path.Combine(Root, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(server, "Batches"))
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Kofax Image Products\Ascent Capture\3.0")
            key.SetValue("ServerPath", server)
            key.SetValue("BatchesInSQL", If(batchesInSql, "1", "0"))
        End Using
        If _BatchCatConnection IsNot Nothing Then _BatchCatConnection.Close()
        _BatchCatConnection = Nothing
        _KofaxCaptureWorkspace = Nothing
        _BatchDBFolder = Nothing
        _IsBatchInSQLSet = False
        Dim workspace As New Kofax.KfxDb.KfxWorkspace()
        Return server
    End Function

    Function Catalog(ByVal server As String) As String
        Return Path.Combine(server, "BatchCatalog.db")
    End Function

    ''' <summary>
    ''' Runs one statement with its values as parameters @p0, @p1, ...
    ''' </summary>
    Sub Sql(ByVal database As String, ByVal statement As String, ByVal ParamArray values() As Object)
        Using conn As New SqliteConnection("Data Source=" & database), cmd As New SqliteCommand(statement, conn)
            conn.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Function Scalar(ByVal database As String, ByVal statement As String) As Object
        Using conn As New SqliteConnection("Data Source=" & database), cmd As New SqliteCommand(statement, conn)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Sub AddQueue(ByVal server As String, ByVal processID As Long, ByVal name As String, ByVal displayOrder As Long, Optional ByVal adminID As Long = 0)
        Sql(Catalog(server), "INSERT INTO Processes (ProcessID, Name, DisplayOrder, AdminID, WorkflowAgent) VALUES (@p0, @p1, @p2, @p3, 0);", processID, name, displayOrder, adminID)
    End Sub

    Sub AddBatch(ByVal server As String, ByVal id As Long, ByVal name As String, ByVal processID As Long, ByVal state As Long, ByVal className As String)
        Sql(Catalog(server), "INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ProcessID, State, ClassName, BatchGUID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5);", id, name, processID, state, className, "GUID-" & id)
    End Sub

    ''' <summary>
    ''' The main form as the program's start opens it, on this thread's message loop.
    ''' </summary>
    Function OpenMainForm() As MainForm
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        MyProject.Forms.MainForm = Nothing
        Dim form As MainForm = MyProject.Forms.MainForm
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Sub CloseMainForm()
        MyProject.Forms.MainForm = Nothing
    End Sub

End Module
