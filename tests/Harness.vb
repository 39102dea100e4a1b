Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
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

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "kcbr-tests-" & Diagnostics.Process.GetCurrentProcess().Id)
    Private BatchesInSql As Boolean

    Sub New()
        ' Keeps the stand-in's registry inside the test folder; read once, on first use.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"))
    End Sub

    ''' <summary>
    ''' A new server folder with an empty catalog, and the program's cached workspace dropped.
    ''' </summary>
    Function NewServer(ByVal inSql As Boolean) As String
        Dim server As String = Path.Combine(Root, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(server, "Batches"))
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Kofax Image Products\Ascent Capture\3.0")
            key.SetValue("ServerPath", server)
            key.SetValue("BatchesInSQL", If(inSql, "1", "0"))
        End Using
        BatchesInSql = inSql
        If _BatchCatConnection IsNot Nothing Then _BatchCatConnection.Close()
        _BatchCatConnection = Nothing
        _KofaxCaptureWorkspace = Nothing
        _BatchDBFolder = Nothing
        _IsBatchInSQLSet = False
        Dim workspace As New Kofax.KfxDb.KfxWorkspace()
        File.Copy(Catalog(server), Path.Combine(server, "Empty.db"))
        Return server
    End Function

    Function Catalog(ByVal server As String) As String
        Return Path.Combine(server, "BatchCatalog.db")
    End Function

    Function Hex(ByVal id As Long) As String
        Return id.ToString("X8")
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

    ''' <summary>
    ''' Inserts one row: table is "Name (Column, ...)", the values in that order.
    ''' </summary>
    Sub Insert(ByVal database As String, ByVal table As String, ByVal ParamArray values() As Object)
        Sql(database, "INSERT INTO " & table & " VALUES (" & String.Join(", ", values.Select(Function(v, i) "@p" & i)) & ");", values)
    End Sub

    Function Count(ByVal database As String, ByVal query As String) As Long
        Using conn As New SqliteConnection("Data Source=" & database), cmd As New SqliteCommand(query, conn)
            conn.Open()
            Return CLng(cmd.ExecuteScalar())
        End Using
    End Function

    Sub AddQueue(ByVal server As String, ByVal processID As Long, ByVal name As String, ByVal displayOrder As Long, Optional ByVal adminID As Long = 0)
        Insert(Catalog(server), "Processes (ProcessID, Name, DisplayOrder, AdminID, WorkflowAgent)", processID, name, displayOrder, adminID, 0)
    End Sub

    Sub AddBatch(ByVal server As String, ByVal id As Long, ByVal name As String, ByVal processID As Long, ByVal state As Long, ByVal className As String)
        Insert(Catalog(server), "BatchCatalog (ExternalBatchID, BatchName, ProcessID, State, ClassName, BatchGUID)", id, name, processID, state, className, "GUID-" & id)
    End Sub

    ''' <summary>
    ''' A batch in queue 1 ("Scan"), its rows in the catalog or in its own database, the catalog rows
    ''' its removal clears, and an image folder with images, OCR and PDF data. Its content: a batch
    ''' field; folder Box holding folder Envelope, with an index field, holding an unreleased Invoice
    ''' with an index field, a table of two rows and a page; a released Invoice with a page; a loose
    ''' page. Returns the database that holds the batch.
    ''' </summary>
    Function AddFullBatch(ByVal server As String, ByVal id As Long, ByVal name As String, Optional ByVal releaseOriginalNames As Boolean = True) As String
        Dim cat As String = Catalog(server)
        If Count(cat, "SELECT COUNT(*) FROM Processes WHERE ProcessID = 1;") = 0 Then AddQueue(server, 1, "Scan", 1)
        AddBatch(server, id, name, 1, 2, "Invoices")
        Insert(cat, "BatchCatCustomStringStorage (ExternalBatchID)", id)
        Insert(cat, "AutoNumber (Type, BatchID)", 4, id)
        Insert(cat, "AcisRTransfer (TID)", "GUID-" & id)
        Insert(cat, "AcisCTransfer (TID)", "GUID-" & id)
        Insert(cat, "xLock (Type, Name)", "Batch", id.ToString())
        Dim db As String = cat
        If Not BatchesInSql Then
            db = Path.Combine(server, "Batches", Hex(id) & ".mdb")
            File.Copy(Path.Combine(server, "Empty.db"), db)
        End If
        Dim images As String = Path.Combine(server, "Images")
        Insert(db, "Batch (BatchID, Name, Description, Priority, BatchDefID, ImageDir)", id, name, "March", 5, id, images)
        Insert(db, "BatchDef (BatchDefID, Name, ReleaseOriginalFileNames)", id, "Invoices", If(releaseOriginalNames, 1, 0))
        If Count(db, "SELECT COUNT(*) FROM UserFldDef;") = 0 Then
            Insert(db, "UserFldDef (UserFldDefID, Name, DisplayOrder)", 1, "Region", 1)
            Insert(db, "FolderDef (FolderDefID, Name)", 1, "Box")
            Insert(db, "FolderDef (FolderDefID, Name)", 2, "Envelope")
            Insert(db, "FormDef (FormDefID, Name)", 1, "Invoice")
            Insert(db, "TableDef (TableDefID, Name)", 1, "Lines")
            Insert(db, "IndexField (IndexFieldID, Name, TableDefID, DisplayOrder)", 1, "Amount", Nothing, 1)
            Insert(db, "IndexField (IndexFieldID, Name, TableDefID, DisplayOrder)", 2, "Item", 1, 1)
            Insert(db, "IndexField (IndexFieldID, Name, TableDefID, DisplayOrder)", 3, "Qty", 1, 2)
        End If
        Insert(db, "UserField (UserFieldID, BatchID, UserFldDefID, [Value])", 1, id, 1, "North")
        Insert(db, "UserFieldLong (UserFieldID, BatchID, ValueExt)", 1, id, "ern")
        Insert(db, "BatchFolder (FolderID, BatchID, FolderDefID, ParentFolderID, OrderNumber)", 100, id, 1, Nothing, 1)
        Insert(db, "BatchFolder (FolderID, BatchID, FolderDefID, ParentFolderID, OrderNumber)", 101, id, 2, 100, 1)
        Insert(db, "BatchDocument (DocID, BatchID, FormDefID, FolderID, Released, OrderNumber)", 200, id, 1, 101, 0, 1)
        Insert(db, "BatchDocument (DocID, BatchID, FormDefID, FolderID, Released, OrderNumber)", 201, id, 1, Nothing, 1, 2)
        Insert(db, "BatchPage (PageID, BatchID, DocID, Extension, OriginalFileName, OrderNumber)", 300, id, 200, "TIF", "scan1", 1)
        Insert(db, "BatchPage (PageID, BatchID, DocID, Extension, OriginalFileName, OrderNumber)", 301, id, 201, "TIF", "scan2", 1)
        Insert(db, "BatchPage (PageID, BatchID, DocID, Extension, OriginalFileName, OrderNumber)", 302, id, 0, "JPG", "loose", 2)
        Dim field As String = "BatchField (BatchFieldID, BatchID, IndexFieldID, [Value], RowNumber, FolderID, DocID)"
        Insert(db, field, 1, id, 1, "7", 0, 101, 0)
        Insert(db, field, 2, id, 1, "10", 0, 0, 200)
        Insert(db, "BatchFieldLong (BatchFieldID, BatchID, ValueExt)", 2, id, "0")
        Insert(db, field, 3, id, 2, "Pen", 0, 0, 200)
        Insert(db, field, 4, id, 3, "2", 0, 0, 200)
        Insert(db, field, 5, id, 2, "Ink", 1, 0, 200)
        Insert(db, field, 6, id, 3, "5", 1, 0, 200)
        For Each part As String In {"", ".OCR", ".PDF"}
            Directory.CreateDirectory(Path.Combine(images, Hex(id) & part, "400"))
            File.WriteAllText(Path.Combine(images, Hex(id) & part, "400", "300" & part), "data of " & id)
        Next
        Return db
    End Function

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
        MyProject.Forms.FindAndSelect = Nothing
        MyProject.Forms.MainForm = Nothing
    End Sub

    Sub Tick(ByVal form As MainForm, ByVal ParamArray ids() As Long)
        For Each item As ListViewItem In form.ListView1.Items
            If ids.Contains(Long.Parse(item.Text)) Then item.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Ticks the options for backup into backup and, when xml is given, batch XML files into xml.
    ''' </summary>
    Sub SetOptions(ByVal form As MainForm, ByVal backup As String, Optional ByVal xml As String = Nothing)
        form.chkBackupBatchImages.Checked = True
        form.txtBatchDatabaseFolder.Text = backup
        form.chkCreateBatchXMLFiles.Checked = xml IsNot Nothing
        form.txtXMLCreateFolder.Text = xml
    End Sub

    ''' <summary>
    ''' Clicks Batch > Process, then does whileRunning, if given, before the run's end can come in;
    ''' answers the modal windows that come up with answers, in order, and runs the message loop
    ''' until the run it starts has ended. Returns the messages of the windows it answered.
    ''' </summary>
    Function Process(ByVal form As MainForm, ByVal answers() As DialogResult, Optional ByVal whileRunning As Action = Nothing) As List(Of String)
        Dim ended As Boolean = False
        Dim completed As RunWorkerCompletedEventHandler = Sub(sender, e) ended = True
        AddHandler form.BackgroundWorker1.RunWorkerCompleted, completed
        Using windows As New ModalAnswers(answers)
            form.ProcessToolStripMenuItem.PerformClick()
            If whileRunning IsNot Nothing Then whileRunning()
            ' Batch > Process stays off while a run goes on.
            Dim deadline As Date = Date.Now.AddSeconds(60)
            While Not form.ProcessToolStripMenuItem.Enabled AndAlso Not ended AndAlso Date.Now < deadline
                Application.DoEvents()
                Thread.Sleep(10)
            End While
            RemoveHandler form.BackgroundWorker1.RunWorkerCompleted, completed
            Return windows.Messages
        End Using
    End Function

    ''' <summary>
    ''' The length of the program's log file, its buffer flushed: where the next entries start.
    ''' </summary>
    Function LogEnd() As Long
        Dim writer As Logging.FileLogTraceListener = MyProject.Application.Log.DefaultFileLogWriter
        writer.Flush()
        Return If(File.Exists(writer.FullLogFileName), New FileInfo(writer.FullLogFileName).Length, 0)
    End Function

    ''' <summary>
    ''' The text of the program's log file from start on, its buffer flushed.
    ''' </summary>
    Function ReadLog(ByVal start As Long) As String
        LogEnd()
        Using stream As New FileStream(MyProject.Application.Log.DefaultFileLogWriter.FullLogFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            stream.Seek(start, SeekOrigin.Begin)
            Return New StreamReader(stream).ReadToEnd()
        End Using
    End Function

End Module

''' <summary>
''' While it lives, answers the modal windows that come up on this thread's message loop with the
''' given results, in order, and keeps their messages. Opening lets a test look at a window before
''' it is answered.
''' </summary>
Friend Class ModalAnswers
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Event Opening(ByVal window As Form)
    Private ReadOnly Pending As Queue(Of DialogResult)
    Private WithEvents Timer As New Windows.Forms.Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray answers() As DialogResult)
        Pending = New Queue(Of DialogResult)(answers)
        Timer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        For Each window As Form In Application.OpenForms.Cast(Of Form).ToList()
            If window.Modal AndAlso window.DialogResult = DialogResult.None AndAlso Pending.Count > 0 Then
                Dim text As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(text Is Nothing, window.Text, CStr(text.GetValue(window))))
                RaiseEvent Opening(window)
                window.DialogResult = Pending.Dequeue()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub

End Class
