Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Each test builds a fresh server through NewServer and opens the main form. It then drives Batch
''' &gt; Process with dialog answers, used in the order the windows appear, and closes the form in
''' Finally so that the next OpenMainForm gets a new instance.
''' </summary>
Public Class ProcessTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test gets its own work folder that does
    ''' not exist yet. The prompts to create the backup and XML folders rely on this, which is why
    ''' most runs answer Yes first.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "kcbr-run-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Each Process call here stops at a check before any batch is handled, and its answers hold
    ''' one result per window that check raises, in order.
    ''' </summary>
    <Fact>
    Public Sub ChecksBeforeTheRunStopOrCreateFolders()
        Dim server As String = NewServer(True)
        AddFullBatch(server, 26, "Invoices 001")
        Dim form As MainForm = OpenMainForm()
        Try
            Dim backup As String = Path.Combine(Work, "backup"), xml As String = Path.Combine(Work, "xml")
            ' A single space as the backup folder counts as none chosen, so the run ends at the
            ' first message and never reaches the XML folder check.
            SetOptions(form, " ", xml)
            Dim messages As List(Of String) = Process(form, {DialogResult.OK})
            Assert.Equal({Texts.PleaseSelectABackupFolder}, messages)

            SetOptions(form, backup, xml)
            messages = Process(form, {DialogResult.No, DialogResult.OK})
            Assert.Equal({Texts.TheBackupFolderDoesNotExistCreateIt, Texts.ProcessNotPerformedSinceTheBackupFolderIsR}, messages)
            Assert.False(Directory.Exists(backup))

            ' Yes creates the backup folder, so the XML folder prompt comes second; No declines
            ' it, and the OK answers the message that follows, leaving the XML folder absent.
            messages = Process(form, {DialogResult.Yes, DialogResult.No, DialogResult.OK})
            Assert.Equal(String.Format(Texts.TheXMLAutoImportFolderX0DoesNotExistCreate, xml), messages(1))
            Assert.True(Directory.Exists(backup))
            Assert.False(Directory.Exists(xml))

            ' A plain file named file inside the backup folder makes the XML path beneath it
            ' impossible to create, which forces the creation failure message.
            Dim blocked As String = Path.Combine(backup, "file", "xml")
            File.WriteAllText(Path.Combine(backup, "file"), "")
            SetOptions(form, backup, blocked)
            messages = Process(form, {DialogResult.Yes, DialogResult.OK})
            ' The message is formatted with an empty error detail and its trailing whitespace
            ' trimmed, so StartsWith compares only the text before the exception's own wording.
            Assert.StartsWith(String.Format(Texts.CouldNotCreateXMLAutoImportFolderX0X1X1X2, blocked, vbCrLf, "", "").TrimEnd(), messages(1))

            SetOptions(form, backup, xml)
            ' With both folders present and nothing ticked, the run stops at the no-batches
            ' message and the list keeps its one batch.
            messages = Process(form, {DialogResult.Yes, DialogResult.OK})
            Assert.Equal({String.Format(Texts.TheXMLAutoImportFolderX0DoesNotExistCreate, xml), Texts.NoBatchesToProcess}, messages)
            Assert.True(Directory.Exists(xml))
            Assert.Equal(1, form.ListView1.Items.Count)
        Finally
            CloseMainForm()
        End Try
    End Sub

    ''' <summary>
    ''' Batch 26 is 1A in eight hex digits, so its XML file and its backup image folder are both
    ''' named 0000001A.
    ''' </summary>
    <Fact>
    Public Sub BatchXmlHoldsTheImportSession()
        Dim server As String = NewServer(True)
        AddFullBatch(server, 26, "Invoices 001")
        Dim form As MainForm = OpenMainForm()
        Try
            Dim backup As String = Path.Combine(Work, "backup"), xml As String = Path.Combine(Work, "xml")
            SetOptions(form, backup, xml)
            Tick(form, 26)
            Process(form, {DialogResult.Yes, DialogResult.Yes})
            Dim page As Func(Of String, String) = Function(name) Path.Combine(backup, "0000001A", "400", name)
            ' Northern is the batch field's North with its UserFieldLong tail ern appended, and
            ' Amount 100 is 10 followed by its BatchFieldLong 0. The released Invoice 201 and its
            ' page are left out, and the loose page 302 with DocID 0 sits under the batch. Box,
            ' which has no fields, gets no IndexFields element, and table rows follow RowNumber 0
            ' then 1. Page paths point into the backup folder, and OriginalFileName joins the name
            ' and the extension.
            Dim expected As XElement =
                <ImportSession>
                    <Batches>
                        <Batch Name="Invoices 001" Description="March" Priority="5" BatchClassName="Invoices">
                            <BatchFields><BatchField Name="Region" Value="Northern"/></BatchFields>
                            <Folders>
                                <Folder FolderClassName="Box">
                                    <Folders>
                                        <Folder FolderClassName="Envelope">
                                            <IndexFields><IndexField Name="Amount" Value="7"/></IndexFields>
                                            <Documents>
                                                <Document FormTypeName="Invoice">
                                                    <IndexFields><IndexField Name="Amount" Value="100"/></IndexFields>
                                                    <Tables>
                                                        <Table Name="Lines">
                                                            <TableRows>
                                                                <TableRow><IndexFields><IndexField Name="Item" Value="Pen"/><IndexField Name="Qty" Value="2"/></IndexFields></TableRow>
                                                                <TableRow><IndexFields><IndexField Name="Item" Value="Ink"/><IndexField Name="Qty" Value="5"/></IndexFields></TableRow>
                                                            </TableRows>
                                                        </Table>
                                                    </Tables>
                                                    <Pages><Page ImportFileName=<%= page("300.TIF") %> OriginalFileName="scan1.TIF"/></Pages>
                                                </Document>
                                            </Documents>
                                        </Folder>
                                    </Folders>
                                </Folder>
                            </Folders>
                            <Pages><Page ImportFileName=<%= page("302.JPG") %> OriginalFileName="loose.JPG"/></Pages>
                        </Batch>
                    </Batches>
                </ImportSession>
            Assert.Equal(expected.ToString(), XElement.Load(Path.Combine(xml, "0000001A.XML")).ToString())
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub BackupCopiesImageFoldersAndBatchDatabase()
        Dim server As String = NewServer(False)
        AddFullBatch(server, 26, "Invoices 001")
        Dim form As MainForm = OpenMainForm()
        Try
            Dim backup As String = Path.Combine(Work, "backup")
            SetOptions(form, backup)
            form.chkBackupBatchDatabases.Checked = True
            Tick(form, 26)
            Process(form, {DialogResult.Yes})
            For Each part As String In {"", ".OCR", ".PDF"}
                Assert.Equal("data of 26", File.ReadAllText(Path.Combine(backup, "0000001A" & part, "400", "300" & part)))
            Next
            ' Counting the Batch row proves the copy opens as a database and still holds batch 26.
            Assert.Equal(1, Count(Path.Combine(backup, "0000001A.mdb"), "SELECT COUNT(*) FROM Batch WHERE BatchID = 26;"))
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub BatchXmlFollowsItsOptionsAndTheBatchDatabase()
        Dim server As String = NewServer(False)
        AddFullBatch(server, 26, "Invoices 001", releaseOriginalNames:=False)
        Dim form As MainForm = OpenMainForm()
        Try
            Dim backup As String = Path.Combine(Work, "backup"), xml As String = Path.Combine(Work, "xml")
            SetOptions(form, backup, xml)
            form.chkUnreleasedOnly.Checked = False
            form.chkWriteCredentials.Checked = True
            form.txtUserName.Text = "operator"
            form.txtPassword.Text = "secret"
            Tick(form, 26)
            Process(form, {DialogResult.Yes, DialogResult.Yes})
            Dim session As XElement = XElement.Load(Path.Combine(xml, "0000001A.XML"))
            Assert.Equal({"operator", "secret"}, {session.@UserID, session.@Password})
            ' The released Invoice 201 has no folder, so it is the only Document directly under
            ' Batch, while Invoice 200 stays inside Envelope.
            Dim released As XElement = session.<Batches>.<Batch>.<Documents>.<Document>.Single()
            Assert.Equal(Path.Combine(backup, "0000001A", "400", "301.TIF"), released.<Pages>.<Page>.@ImportFileName)
            ' No page carries an OriginalFileName, yet all three pages (300, 301 and 302) are
            ' written, the released one included.
            Assert.Empty(session...<Page>.Where(Function(p) p.@OriginalFileName IsNot Nothing))
            Assert.Equal(3, session...<Page>.Count())
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub RemovalClearsTheBatchUnlessPreserved()
        Dim server As String = NewServer(True)
        AddFullBatch(server, 26, "Invoices 001")
        AddFullBatch(server, 27, "Invoices 002")
        Dim form As MainForm = OpenMainForm()
        Dim tables As String() = {"BatchCatalog WHERE ExternalBatchID", "BatchCatCustomStringStorage WHERE ExternalBatchID", "AutoNumber WHERE Type = 4 AND BatchID", "Batch WHERE BatchID"}
        ' Gives the counts for BatchCatalog, BatchCatCustomStringStorage, AutoNumber of type 4,
        ' Batch, AcisRTransfer and AcisCTransfer, in that order; with batches in SQL, the Batch
        ' table lives in the catalog too.
        Dim rows As Func(Of Long, Long()) = Function(id) tables.Select(Function(t) Count(Catalog(server), "SELECT COUNT(*) FROM " & t & " = " & id & ";")).Concat(
            {Count(Catalog(server), "SELECT COUNT(*) FROM AcisRTransfer WHERE TID = 'GUID-" & id & "';"), Count(Catalog(server), "SELECT COUNT(*) FROM AcisCTransfer WHERE TID = 'GUID-" & id & "';")}).ToArray()
        Try
            SetOptions(form, Path.Combine(Work, "backup"))
            form.chkPreserveBatches.Checked = True
            Tick(form, 26)
            Process(form, {DialogResult.Yes})
            Assert.Equal({1L, 1, 1, 1, 1, 1}, rows(26))

            form.chkPreserveBatches.Checked = False
            Tick(form, 26)
            ' The backup folder already exists from the first run, so no window comes up and no
            ' answer is needed.
            Process(form, {})
            Assert.Equal({0L, 0, 0, 0, 0, 0}, rows(26))
            ' Batch 27 serves as a control: removing 26 must leave every one of 27's rows in
            ' place.
            Assert.Equal({1L, 1, 1, 1, 1, 1}, rows(27))
            Assert.Equal({"27"}, form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

            ' A batch whose image folder can't be read is reported and kept.
            Sql(Catalog(server), "DELETE FROM Batch WHERE BatchID = @p0;", 27)
            Tick(form, 27)
            ' The only window is the summary of failures, answered with OK, and afterwards the
            ' BatchCatalog count for 27 is still 1.
            Assert.StartsWith("Exceptions encountered while processing", Process(form, {DialogResult.OK}).Single())
            Assert.Equal(1, rows(27)(0))
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub RunReportsProgressFailuresTogetherAndLogs()
        Dim server As String = NewServer(True)
        For Each id As Long In {26, 27, 28}
            AddFullBatch(server, id, "Batch " & id)
        Next
        Sql(Catalog(server), "DELETE FROM BatchDef WHERE BatchDefID <> @p0;", 26)
        Dim form As MainForm = OpenMainForm()
        Try
            Dim progress As New List(Of String)
            ' Entries with percentage -1 are filtered out below, which leaves one numbered step
            ' per batch.
            AddHandler form.BackgroundWorker1.ProgressChanged, Sub(sender, e) progress.Add(e.ProgressPercentage & " " & CStr(e.UserState))
            SetOptions(form, Path.Combine(Work, "backup"), Path.Combine(Work, "xml"))
            Tick(form, 26, 27, 28)
            ' The log's current length marks where this run's entries begin, so ReadLog sees
            ' nothing from earlier tests.
            Dim start As Long = LogEnd()
            ' Two Yes answers create the folders, and the OK answers the third window, which lists
            ' both failed batches at once.
            Dim messages As List(Of String) = Process(form, {DialogResult.Yes, DialogResult.Yes, DialogResult.OK})
            Assert.Equal({"1 Processing batch 26", "2 Processing batch 27", "3 Processing batch 28"}, progress.Where(Function(p) Not p.StartsWith("-1")))
            Assert.Equal(3, messages.Count)
            Assert.Contains("Batch ID: 27 - ", messages(2))
            Assert.Contains("Batch ID: 28 - ", messages(2))
            Assert.Equal(Texts.OperationCompleted, form.ToolStripStatusLabel1.Text)
            Assert.False(form.ToolStripProgressBar1.Visible)
            Assert.Equal({"27", "28"}, form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Dim log As String = ReadLog(start)
            ' These messages name batches in hex, with 26, 27 and 28 appearing as 1A, 1B and 1C,
            ' but the message about deleting 26 names it in decimal.
            Assert.Contains(String.Format(Texts.BatchIDX0BatchProcessCompleted, "1A"), log)
            Assert.Contains(String.Format(Texts.BatchX0CouldNotBeDeletedNormallyPerforming, 26), log)
            Assert.Contains(String.Format(Texts.BatchIDX0BatchBackupExportFailedBatchPrese, "1B"), log)
            Assert.Contains(String.Format(Texts.BatchIDX0BatchBackupExportFailedBatchPrese, "1C"), log)
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub CancelStopsAfterTheBatchInHand()
        Dim server As String = NewServer(True)
        For Each id As Long In {26, 27, 28}
            AddFullBatch(server, id, "Batch " & id)
        Next
        Dim form As MainForm = OpenMainForm()
        Try
            SetOptions(form, Path.Combine(Work, "backup"))
            Tick(form, 26, 27, 28)
            Process(form, {DialogResult.Yes}, Sub() form.CancelToolStripMenuItem.PerformClick())
            Assert.Equal(Texts.OperationAborted, form.ToolStripStatusLabel1.Text)
            Assert.Equal({"27", "28"}, form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Finally
            CloseMainForm()
        End Try
    End Sub

End Class
