' Lists the batches in the batch catalog, grouped by process, and lets the user check some of
' them. A background worker then handles each checked batch in turn: it can copy the batch's
' image, OCR and PDF folders and its batch database file to a backup folder, and it can write a
' batch XML file. It then deletes the batch, unless preservation was chosen or a backup or export
' step failed. StartProcess copies the option controls into shared variables and the checked item
' IDs into SelectedBatchIDs before starting the worker, so DoWork never reads a control. Deletion
' first tries a lock-and-delete through an operations session. If that fails, it removes the
' batch's catalog rows and its per-batch database file directly.
Imports System.IO
Imports Microsoft.Win32
Imports Kofax.AbsDB
Imports System.ComponentModel
Imports System.Text
Imports Kofax.IKfxDb

Public Class MainForm

#Region "Class level declarations"

    ''' <summary>
    ''' Filled by StartProcess on the UI thread and read by DoWork on the worker thread. It is
    ''' resized to the checked-item count on each run. It does not change during a run because
    ''' EnableControls(False) disables Process first.
    ''' </summary>
    Private SelectedBatchIDs() As Long
    
#End Region

#Region "Event Declarations"

    ''' <summary>
    ''' Raised after UpdateBatchList has refilled the list and called EndUpdate, so handlers see the
    ''' complete item set.
    ''' </summary>
    Public Event UpdatedBatchList()
    ''' <summary>
    ''' Raised by EnableControls with the same flag it applied: False while a run is active, True
    ''' after RunWorkerCompleted.
    ''' </summary>
    Public Event EnabledControls(ByVal bControlsShown As Boolean)

#End Region

#Region "Private Utility Functions"

    ''' <summary>
    ''' The returned text fills the state column, and SelectForCurrentStatus matches on that text.
    ''' Because 4 and 512 both map to "In Progress", selecting by status treats them as one. A code
    ''' outside the listed cases, such as 16, shows "Unknown State".
    ''' </summary>
    Private Function GetStateDescription(state As Integer
                       ) As String

        Select Case state
            Case 2 'READY
                Return "Ready"
            Case 4, 512 'IN_PROGRESS AND PURGE_WAIT
                Return "In Progress"
            Case 8  'SUSPENDED
                Return "Suspended"
            Case 32 'ERROR
                Return "Error"
            Case 64 'COMPLETED
                Return "Completed"
            Case 128 'RESERVED
                Return "Reserved"
            Case Else
                Return "Unknown State"
        End Select

    End Function

#End Region

#Region "User Interface Update Procedures"

    Private Sub AdjustCredentialsControls()

        ' The group is enabled only if the checkbox is both checked and enabled. If
        ' AdjustOptionsControls disables the checkbox, the fields go grey even though the check
        ' mark stays.
        gbUserCredentials.Enabled = chkWriteCredentials.Checked And chkWriteCredentials.Enabled
        txtUserName.Enabled = gbUserCredentials.Enabled
        txtPassword.Enabled = gbUserCredentials.Enabled
        lblUserName.Enabled = gbUserCredentials.Enabled
        lblPassword.Enabled = gbUserCredentials.Enabled

    End Sub

    ''' <summary>
    ''' Enforces a chain of dependencies: image backup gates XML export, XML export gates the
    ''' unreleased-only, credentials and XML folder controls, and those gate the credential fields.
    ''' </summary>
    Private Sub AdjustOptionsControls()

        If chkBackupBatchImages.Checked Then

            txtBatchDatabaseFolder.Enabled = True
            btnBrowseBackupFolder.Enabled = True
            ' Batch database backup stays unavailable when batches are held in the catalog
            ' database rather than in per-batch .mdb files.
            chkBackupBatchDatabases.Enabled = Not My.Application.IsBatchInSQL
            chkCreateBatchXMLFiles.Enabled = True
            txtXMLCreateFolder.Enabled = chkCreateBatchXMLFiles.Checked
            btnBrowseXMLFolder.Enabled = chkCreateBatchXMLFiles.Checked
            chkUnreleasedOnly.Enabled = chkCreateBatchXMLFiles.Checked
            chkPreserveBatches.Enabled = True
            chkWriteCredentials.Enabled = chkCreateBatchXMLFiles.Checked
            ' Called only after chkWriteCredentials.Enabled has been set, because
            ' AdjustCredentialsControls reads that flag.
            AdjustCredentialsControls()

        Else

            txtBatchDatabaseFolder.Enabled = False
            btnBrowseBackupFolder.Enabled = False
            chkBackupBatchDatabases.Enabled = False
            chkCreateBatchXMLFiles.Enabled = False
            txtXMLCreateFolder.Enabled = False
            btnBrowseXMLFolder.Enabled = False
            chkUnreleasedOnly.Enabled = False
            chkPreserveBatches.Enabled = False
            chkWriteCredentials.Enabled = False
            AdjustCredentialsControls()

        End If

    End Sub

    ''' <summary>
    ''' Fills the list in two passes. Groups are built first from the Processes table, then one item
    ''' per BatchCatalog row is placed into the group whose key is its ProcessID.
    ''' </summary>
    Private Sub UpdateBatchList()

        Dim lvItem As ListViewItem

        ' BeginUpdate suppresses repainting until EndUpdate, so clearing and refilling appears as
        ' one redraw.
        Me.ListView1.BeginUpdate()

        Me.ListView1.Items.Clear()
        Me.ListView1.Groups.Clear()

        'Open catalog connection
        My.Application.BatchCatConnection.Open()
        
        'Update list view
        Dim reader As IKfxDataReader
        ' Only processes with AdminID and WorkflowAgent both 0 become groups, in DisplayOrder.
        reader = My.Application.BatchCatConnection.GetDataReader("SELECT ProcessID, Name, DisplayOrder, AdminID, WorkflowAgent FROM Processes WHERE AdminID=0 AND WorkflowAgent=0 ORDER BY DisplayOrder;")
        Try
            While Not reader.IsEOF()
                ' Each group's key is the ProcessID as text and its header is the process Name.
                ' Concatenating with an empty string turns the field into text.
                Me.ListView1.Groups.Add("" & reader.GetFieldValue(0), "" & reader.GetFieldValue(1))
                reader.MoveNextRow()
            End While
        Catch
            Throw
        Finally
            ' The reader is closed in Finally, so it is released even when a row read throws. The
            ' exception still propagates.
            reader.CloseReader()
        End Try
        reader = Nothing
        reader = My.Application.BatchCatConnection.GetDataReader(
        "SELECT ExternalBatchID, BatchName, ProcessID, State, ClassName FROM BatchCatalog;")
        Try
            While Not reader.IsEOF()
                ' The item text and the Tag both hold ExternalBatchID as text. StartProcess later
                ' parses the Tag back with Long.Parse.
                lvItem = New ListViewItem(reader.GetFieldValue(0).ToString())
                ' The group lookup uses the same ProcessID-as-text key that was used when the
                ' groups were added.
                lvItem.Group = Me.ListView1.Groups.Item(reader.GetFieldValue(2).ToString())
                lvItem.Tag = reader.GetFieldValue(0).ToString()
                lvItem.Checked = False
                lvItem.SubItems.Add(reader.GetFieldValue(1).ToString())
                ' Column layout by SubItems index: 0 batch ID, 1 batch name, 2 process name, 3
                ' state text, 4 class name. The Select-for-current menu handlers depend on indexes
                ' 2, 3 and 4.
                lvItem.SubItems.Add(Me.ListView1.Groups.Item(reader.GetFieldValue(2).ToString()).Header)
                lvItem.SubItems.Add(GetStateDescription(CType(reader.GetFieldValue(3), Integer)))
                ' The class-name cell is given explicit colors and the form's font instead of
                ' inheriting the item style.
                lvItem.SubItems.Add(reader.GetFieldValue(4).ToString(), Color.White, Color.Black, Me.Font)
                Me.ListView1.Items.Add(lvItem)
                reader.MoveNextRow()
            End While
        Catch
            Throw
        Finally
            reader.CloseReader()
        End Try
        reader = Nothing
        Me.ListView1.EndUpdate()
        RaiseEvent UpdatedBatchList()

    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' The list is filled once on load. After that it is refreshed only by the Refresh commands and
    ''' when a run completes.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialize list view with current batches...
        UpdateBatchList()
    End Sub

#End Region

#Region "Batch Processing Subs"

    ''' <summary>
    ''' Works with any open connection, either the catalog or a per-batch database. The batch ID
    ''' must be set on BatchXMLGenerator before GenerateBatchXML is called.
    ''' </summary>
    Private Sub ExportBatch(ByVal id As Long, ByRef db As IKfxConnection)

        Using New DisposableTrace()
            BatchXMLGenerator.CurrentBatchID = id
            ' The file name is the ID as uppercase hex, zero-padded to 8 digits. For example, ID
            ' 255 becomes "000000FF.XML" inside sXMLFolder.
            BatchXMLGenerator.GenerateBatchXML(db, Path.Combine(sXMLFolder, id.ToString("X").PadLeft(8, "0") & ".XML"))
        End Using

    End Sub

    ''' <summary>
    ''' Reads the Batch row's ImageDir from the given connection. DoWork passes either the catalog
    ''' connection or an opened per-batch database connection, depending on where batches are
    ''' stored.
    ''' </summary>
    Private Function GetBatchImageFolder(ByRef conn As IKfxConnection, _
                                         ByVal id As Long) As String

        Using New DisposableTrace()
            ' Failures are logged and thrown on, so the caller keeps the batch.
            GetBatchImageFolder = ""
            Try
                Dim reader As IKfxDataReader
                reader = conn.GetDataReader("SELECT ImageDir FROM Batch WHERE BatchID=" & id.ToString() & ";")
                Try
                    ' Concatenating with an empty string converts the field value to text before
                    ' it is returned.
                    GetBatchImageFolder = "" & reader.GetFieldValue(0)
                Finally
                    reader.CloseReader()
                End Try
                reader = Nothing
            Catch ex As Exception
                My.Application.Log.WriteException(ex)
                Throw
            End Try
            Return GetBatchImageFolder
        End Using

    End Function

    ''' <summary>
    ''' Reads the StationID value from a LocalMachine registry key opened read-only. Any exception,
    ''' including a missing key or value, is swallowed, and the function returns "".
    ''' </summary>
    Private Function GetStationID() As String

        GetStationID = ""
        Try
            Dim key As RegistryKey
            key = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Kofax Image Products\Ascent Capture\3.0", False)
            GetStationID = key.GetValue("StationID").ToString
            key.Close()
            key = Nothing
        Catch

        End Try

    End Function

    ''' <summary>
    ''' Tries a normal delete through the operations session first. On any exception from that path,
    ''' it falls back to deleting the batch's rows and database file directly. Fallback failures are
    ''' only logged, so the caller cannot tell whether the batch was removed.
    ''' </summary>
    Private Sub DeleteBatch(ByVal id As Long)

        Using New DisposableTrace()

            My.Application.Log.WriteEntry("Delete Batch: " & id, Diagnostics.TraceEventType.Verbose)

            Try

                Dim dtLogin As CAbsLogin = New CAbsLoginClass
                dtLogin.Login("", "") 'We don't need to specify a user, because we access only AbsOpsSession below
                dtLogin.SetAppInfo("Batch Removal Utility", My.Application.Info.Version.ToString)

                Try

                    ' Three COM objects (login, session and batch) are nested in separate
                    ' Try/Finally blocks so each one is released even if a later step throws.
                    Dim dtOps As AbsOpsSession = dtLogin.OpenOpsSession(0)

                    Try

                        'In case there is an undeleted lock on the table
                        My.Application.BatchCatConnection.Execute(
                            "DELETE FROM xLock WHERE Type='Batch' AND Name='" & id & "';", True)

                        Dim dtBatchTbl As AbsBatch
                        ' The ID is narrowed to Integer here. An ID above Integer.MaxValue raises
                        ' an overflow, which sends the batch to the fallback path.
                        dtBatchTbl = dtOps.LockBatch2(CType(id, Integer), dtLogin.ProcessID)

                        Try

                            dtOps.DelBatch(dtBatchTbl, 64, 0, "")
                            ' Returning here skips the fallback. The enclosing Finally blocks
                            ' still release the batch, the session and the login, in that order.
                            Return

                        Catch
                            Throw
                        Finally
                            Runtime.InteropServices.Marshal.ReleaseComObject(dtBatchTbl)
                            dtBatchTbl = Nothing
                        End Try

                    Catch
                        Throw
                    Finally
                        Runtime.InteropServices.Marshal.ReleaseComObject(dtOps)
                        dtOps = Nothing
                    End Try

                Catch
                    Throw
                Finally
                    Runtime.InteropServices.Marshal.ReleaseComObject(dtLogin)
                    dtLogin = Nothing
                End Try

            Catch ex As Exception

                My.Application.Log.WriteException(ex)
                ' From here on the batch is removed by direct SQL against the catalog connection,
                ' bypassing the session API.
                My.Application.Log.WriteEntry(String.Format(My.Resources.BatchX0CouldNotBeDeletedNormallyPerforming, id), Diagnostics.TraceEventType.Information)

                Try

                    Dim strTID As String = ""

                    'Get ACIS GUID for later use
                    Dim reader As IKfxDataReader
                    ' The GUID must be read before BatchCatalog is deleted below, because that row
                    ' is its only source here.
                    reader = My.Application.BatchCatConnection.GetDataReader("SELECT BatchGUID FROM BatchCatalog WHERE ExternalBatchID=" & id.ToString() & ";")
                    Try
                        ' If the read fails, the failure is logged and strTID stays "", which
                        ' skips the transfer-table cleanup below.
                        strTID = (reader.GetFieldValue(0).ToString() & "")
                    Catch ex2 As Exception
                        My.Application.Log.WriteException(ex2)
                    Finally
                        reader.CloseReader()
                    End Try

                    'WARNING: If this tool is not being used with batches from the scanning client this will 
                    'WARNING: unexpectedly delete ACIS tables. 

                    My.Application.BatchCatConnection.Execute(
                        "DELETE FROM BatchCatCustomStringStorage WHERE ExternalBatchID=" & id.ToString() & ";", False)
                    ' The rows are deleted in this order: custom string storage, the catalog
                    ' entry, the batch's AutoNumber rows of type 4, then the Batch row.
                    My.Application.BatchCatConnection.Execute(
                        "DELETE FROM BatchCatalog WHERE ExternalBatchID=" & id.ToString() & ";", False)
                    My.Application.BatchCatConnection.Execute(
                        "DELETE FROM AutoNumber WHERE Type = 4 AND BatchID=" & id.ToString() & ";", False)
                    My.Application.BatchCatConnection.Execute(
                        "DELETE FROM Batch WHERE BatchID=" & id.ToString() & ";", False)

                    ' Single quotes in the GUID are doubled so it stays a valid SQL string
                    ' literal.
                    If Not strTID = "" Then
                        My.Application.BatchCatConnection.Execute("DELETE FROM AcisRTransfer WHERE TID='" & strTID.Replace("'", "''") & "';", False)
                        My.Application.BatchCatConnection.Execute("DELETE FROM AcisCTransfer WHERE TID='" & strTID.Replace("'", "''") & "';", False)
                    Else
                        My.Application.Log.WriteEntry(My.Resources.UnableToObtainBatchGUIDKCNSTablesNotCleare)
                    End If

                    ' File.Delete does not throw when the file is absent, so this is harmless when
                    ' batches live in the catalog database.
                    Try

                        'If it is an individual batch database scenario, get rid of the batch database
                        IO.File.Delete(IO.Path.Combine(My.Application.BatchDBFolder, id.ToString("X").PadLeft(8, "0") & ".mdb"))

                    Catch ex3 As IO.IOException
                        ' A failure to delete the file is logged and ignored, so the catalog
                        ' cleanup above is kept.
                        My.Application.Log.WriteException(ex3)
                    Catch ex3 As Exception
                        My.Application.Log.WriteException(ex3)
                    End Try

                Catch ex2 As Exception
                    ' Any other fallback failure ends here. It is logged and not rethrown, so
                    ' DoWork still counts the batch as processed.
                    My.Application.Log.WriteException(ex2)
                End Try

            End Try

        End Using

    End Sub

#End Region

    ''' <summary>
    ''' Every command control follows the flag. The progress bar and the Cancel commands do the
    ''' opposite, so Cancel is usable only while a run is active.
    ''' </summary>
    Private Sub EnableControls(EnableUIControls As Boolean)

        Me.TabControl1.Enabled = EnableUIControls
        Me.SelectToolStripMenuItem.Enabled = EnableUIControls
        Me.ViewToolStripMenuItem.Enabled = EnableUIControls
        Me.ProcessToolStripMenuItem.Enabled = EnableUIControls
        Me.ProcessButton.Enabled = EnableUIControls
        Me.HelpToolStripMenuItem.Enabled = EnableUIControls
        Me.AboutToolStripButton.Enabled = EnableUIControls
        Me.ExitToolStripMenuItem.Enabled = EnableUIControls
        Me.RefreshToolstripButton.Enabled = EnableUIControls
        Me.RefreshToolStripMenuItem.Enabled = EnableUIControls
        Me.ToolStripProgressBar1.Visible = Not EnableUIControls
        Me.CancelToolStripMenuItem.Enabled = Not EnableUIControls
        Me.CancelToolStripButton.Enabled = Not EnableUIControls
        RaiseEvent EnabledControls(EnableUIControls)

    End Sub

#Region "Main background process kickoff"

    ''' <summary>
    ''' Must run on the UI thread. It validates the options, snapshots them into shared variables
    ''' for DoWork, and starts the worker only if at least one batch is checked.
    ''' </summary>
    Private Sub StartProcess()

        'Get values from UI into globals to pass to background worker
        bBackupImages = Me.chkBackupBatchImages.Checked
        ' When image backup is off, every dependent option is reset. XML export and preservation
        ' therefore apply only together with backup, and without backup every processed batch is
        ' deleted.
        If bBackupImages Then
            bBackupBatches = Me.chkBackupBatchDatabases.Checked
            sBackupToFolder = Me.txtBatchDatabaseFolder.Text
            bCreateXML = Me.chkCreateBatchXMLFiles.Checked
            sXMLFolder = Me.txtXMLCreateFolder.Text
            bUnreleasedOnly = Me.chkUnreleasedOnly.Checked
            bPreserveBatches = Me.chkPreserveBatches.Checked
            bSpecifyCredentials = Me.chkWriteCredentials.Checked
            sUserName = Me.txtUserName.Text
            sPassword = Me.txtPassword.Text
        Else
            bBackupBatches = False
            sBackupToFolder = ""
            bCreateXML = False
            sXMLFolder = ""
            bUnreleasedOnly = False
            bPreserveBatches = False
            bSpecifyCredentials = False
            sUserName = Nothing
            sPassword = Nothing
        End If

        If bBackupImages Then
            ' A blank or whitespace-only backup path stops the run before anything is touched.
            If sBackupToFolder.Trim().Length > 0 Then
                If (Not Directory.Exists(sBackupToFolder)) Then
                    'Prompt to create the backup folder
                    If MessageBox.Show(Me, My.Resources.TheBackupFolderDoesNotExistCreateIt, My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Try
                            Directory.CreateDirectory(sBackupToFolder)
                        Catch ex As Exception
                            MessageBox.Show(Me, My.Resources.CouldNotCreateBackupFolder & vbCrLf & vbCrLf & ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    Else
                        MessageBox.Show(Me, My.Resources.ProcessNotPerformedSinceTheBackupFolderIsR, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
            Else
                MessageBox.Show(Me, My.Resources.PleaseSelectABackupFolder, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If bCreateXML Then
                ' The XML folder is checked only when export is enabled. A missing folder can be
                ' created on request; otherwise the run is abandoned.
                If Not Directory.Exists(sXMLFolder) Then
                    'Prompt to create the XML folder or abort...
                    If MessageBox.Show(Me, String.Format(My.Resources.TheXMLAutoImportFolderX0DoesNotExistCreate, sXMLFolder), My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                        Try
                            Directory.CreateDirectory(sXMLFolder)
                        Catch ex As Exception
                            MessageBox.Show(Me, String.Format(My.Resources.CouldNotCreateXMLAutoImportFolderX0X1X1X2, sXMLFolder, vbCrLf, ex.Message, ex.StackTrace), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    Else
                        MessageBox.Show(Me, String.Format(My.Resources.ProcessNotPerformedSinceTheXMLAutoImportFo, sXMLFolder), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
            End If

        End If

        If Me.ListView1.CheckedItems IsNot Nothing AndAlso Me.ListView1.CheckedItems.Count > 0 Then

            EnableControls(False)

            ' Array.Resize creates the array on the first run, so its length always equals the
            ' checked count.
            Array.Resize(SelectedBatchIDs, Me.ListView1.CheckedItems.Count)
            Dim i As Long = 0
            For Each lvItem As ListViewItem In ListView1.CheckedItems
                ' Tag holds the batch ID text set in UpdateBatchList. Parsing the Tag avoids
                ' depending on the displayed column text.
                SelectedBatchIDs(i) = Long.Parse(CType(lvItem.Tag, String))
                i += 1
            Next

            Me.ToolStripProgressBar1.Value = 0
            ' The maximum is the batch count because DoWork reports the 1-based item number, not a
            ' percentage. For example, with 3 batches the bar goes 1, 2, 3.
            Me.ToolStripProgressBar1.Maximum = SelectedBatchIDs.Length
            BackgroundWorker1.RunWorkerAsync()

        Else
            MessageBox.Show(Me, My.Resources.NoBatchesToProcess, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. UserState carries the status text, and a progress value of -1 from
    ''' DoWork means update the text only.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Me.ToolStripStatusLabel1.Text = CType(e.UserState, String)
        If e.ProgressPercentage > 0 Then
            Me.ToolStripProgressBar1.Value = e.ProgressPercentage
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. A failure in one batch is logged and recorded in errors, and the
    ''' loop moves on to the next batch. All recorded failures are raised together at the end.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        DisposableTrace.Init()

        ' Keyed by batch ID, so each batch contributes at most one exception to the final report.
        Dim errors As New Dictionary(Of Long, Exception)

        Using New DisposableTrace()

            Dim i As Integer = 0 'current item number being processed
            For Each batchID As Long In SelectedBatchIDs

                Try

                    Dim bHadAnError As Boolean = False
                    Dim sBatchImagesFolder As String = ""
                    'Globals used are the same that are in use for the GUI thread
                    i += 1
                    ' The value i matches the bar's maximum set in StartProcess, and
                    ' ProgressChanged shows the formatted text.
                    Me.BackgroundWorker1.ReportProgress(i, String.Format(My.Resources.ProcessingBatchX0, batchID))

                    My.Application.Log.WriteEntry(String.Format(My.Resources.StartedProcessingBatchIDX0, batchID.ToString("X")))

                    'Do we need to back up images?
                    If My.Application.IsBatchInSQL Then
                        My.Application.Log.WriteEntry(My.Resources.BatchIsInTheBatchCatalogDatabase, Diagnostics.TraceEventType.Verbose)
                    Else
                        My.Application.Log.WriteEntry(My.Resources.BatchIsInAnIndividualBatchDatabase, Diagnostics.TraceEventType.Verbose)
                    End If

                    If bBackupImages Then

                        Me.BackgroundWorker1.ReportProgress(-1, String.Format(My.Resources.BackingUpContentsOfBatchX0, batchID.ToString()))

                        'We get the image folder from different places depending on if it is a batch database or a batch 
                        'catalog database
                        If My.Application.IsBatchInSQL Then
                            'Connect to KCN and get image directory    
                            Try
                                ' A failure while locating the images sets bHadAnError and
                                ' rethrows. The outer Catch then records it, and the deletion step
                                ' is never reached.
                                sBatchImagesFolder = GetBatchImageFolder(My.Application.BatchCatConnection, batchID)
                            Catch
                                bHadAnError = True
                                Throw
                            End Try
                        Else
                            'Connect to batch database and get image directory
                            My.Application.BatchDatabaseConnection = My.Application.KofaxCaptureWorkspace.GetAdoMdbConnection(IO.Path.Combine(My.Application.BatchDBFolder, batchID.ToString("X").PadLeft(8, "0") & ".mdb"), False, True)
                            Try
                                My.Application.BatchDatabaseConnection.Open()
                                sBatchImagesFolder = GetBatchImageFolder(My.Application.BatchDatabaseConnection, batchID)
                            Catch
                                bHadAnError = True
                                Throw
                            Finally
                                ' The shared connection is closed and cleared in Finally, so the
                                ' next batch opens its own database.
                                If Not My.Application.BatchDatabaseConnection Is Nothing Then
                                    My.Application.BatchDatabaseConnection.Close()
                                    My.Application.BatchDatabaseConnection = Nothing
                                End If
                            End Try

                        End If

                        'Move images & OCR text into backup folder
                        Try
                            ' Each of the three source folders is copied only if it exists, and
                            ' existing backup copies are overwritten. The name is the 8-digit hex
                            ' ID, with ".OCR" or ".PDF" appended for the OCR and PDF folders.
                            If Directory.Exists(IO.Path.Combine(sBatchImagesFolder, batchID.ToString("X").PadLeft(8, "0"))) Then
                                My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0BackingUpImages, batchID.ToString("X")))
                                My.Computer.FileSystem.CopyDirectory(
                                    IO.Path.Combine(sBatchImagesFolder, batchID.ToString("X").PadLeft(8, "0")),
                                    IO.Path.Combine(sBackupToFolder, batchID.ToString("X").PadLeft(8, "0")), True)
                            End If
                            If Directory.Exists(IO.Path.Combine(sBatchImagesFolder, batchID.ToString("X").PadLeft(8, "0") & ".OCR")) Then
                                My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0BackingUpFullTextOCRData, batchID.ToString("X")))
                                My.Computer.FileSystem.CopyDirectory(
                                    IO.Path.Combine(sBatchImagesFolder, batchID.ToString("X").PadLeft(8, "0") & ".OCR"),
                                    IO.Path.Combine(sBackupToFolder, batchID.ToString("X").PadLeft(8, "0") & ".OCR"), True)
                            End If
                            If Directory.Exists(IO.Path.Combine(sBatchImagesFolder, batchID.ToString("X").PadLeft(8, "0") & ".PDF")) Then
                                My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0BackingUpKofaxPDFData, batchID.ToString("X")))
                                My.Computer.FileSystem.CopyDirectory(
                                    IO.Path.Combine(sBatchImagesFolder, batchID.ToString("X").PadLeft(8, "0") & ".PDF"),
                                    IO.Path.Combine(sBackupToFolder, batchID.ToString("X").PadLeft(8, "0") & ".PDF"), True)
                            End If
                            'Move batch database into backup folder
                            If bBackupBatches Then
                                ' The .mdb file is copied only when batch database backup was
                                ' chosen and the file is present.
                                If File.Exists(IO.Path.Combine(My.Application.BatchDBFolder, batchID.ToString("X").PadLeft(8, "0") & ".mdb")) Then
                                    My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0BackingUpBatchDatabaseFile, batchID.ToString("X")))
                                    My.Computer.FileSystem.CopyFile(
                                        IO.Path.Combine(My.Application.BatchDBFolder, batchID.ToString("X").PadLeft(8, "0") & ".mdb"),
                                        IO.Path.Combine(sBackupToFolder, batchID.ToString("X").PadLeft(8, "0") & ".mdb"), True)
                                End If
                            End If
                        Catch
                            bHadAnError = True
                            Throw
                        End Try

                        'Do we need to create XML export files?
                        If bCreateXML Then

                            My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0ExportingBatchXML, batchID.ToString("X")))

                            'We get the XML info from different places depending on if it is a batch database or a batch 
                            'catalog database
                            If My.Application.IsBatchInSQL Then
                                'Connect to KCN and export Batch XML file
                                Try
                                    ExportBatch(batchID, My.Application.BatchCatConnection)
                                Catch ex As Exception
                                    bHadAnError = True
                                    errors.Add(batchID, ex)
                                End Try
                            Else
                                My.Application.BatchDatabaseConnection = My.Application.KofaxCaptureWorkspace.GetAdoMdbConnection(IO.Path.Combine(My.Application.BatchDBFolder, batchID.ToString("X").PadLeft(8, "0") & ".mdb"), False, True)
                                Try
                                    My.Application.BatchDatabaseConnection.Open()
                                    ExportBatch(batchID, My.Application.BatchDatabaseConnection)
                                Catch ex As Exception
                                    bHadAnError = True
                                    errors.Add(batchID, ex)
                                Finally
                                    If Not My.Application.BatchDatabaseConnection Is Nothing Then
                                        My.Application.BatchDatabaseConnection.Close()
                                        My.Application.BatchDatabaseConnection = Nothing
                                    End If
                                End Try
                            End If
                        End If

                    End If

                    ' An error keeps the batch. Otherwise the batch is deleted unless preservation
                    ' was chosen.
                    If bHadAnError Then
                        'If there was an error in backup or export we do not delete so that no data is inadvertantly lost.
                        My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0BatchBackupExportFailedBatchPrese, batchID.ToString("X")))
                    ElseIf Not bPreserveBatches Then
                        'Delete the batch, if it is required ...
                        My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0DeletingBatch, batchID.ToString("X")))
                        DeleteBatch(batchID)
                    End If

                    My.Application.Log.WriteEntry(String.Format(My.Resources.BatchIDX0BatchProcessCompleted, batchID.ToString("X")))

                Catch ex As System.Runtime.InteropServices.COMException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, String.Format(My.Resources.COMErrorX0X1X2, ex.ErrorCode, vbCrLf, ex.StackTrace))
                    errors.Add(batchID, ex)
                Catch ex As System.IO.DirectoryNotFoundException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, ex.StackTrace)
                    errors.Add(batchID, ex)
                Catch ex As System.IO.EndOfStreamException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, ex.StackTrace)
                    errors.Add(batchID, ex)
                Catch ex As System.IO.FileLoadException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, String.Format(My.Resources.FileNameX0X1X2, ex.FileName, vbCrLf, ex.StackTrace))
                    errors.Add(batchID, ex)
                Catch ex As System.IO.FileNotFoundException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, String.Format(My.Resources.FileNameX0X1X2, ex.FileName, vbCrLf, ex.StackTrace))
                    errors.Add(batchID, ex)
                Catch ex As System.IO.PathTooLongException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, ex.StackTrace)
                    errors.Add(batchID, ex)
                Catch ex As System.IO.IOException
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, ex.StackTrace)
                    errors.Add(batchID, ex)
                Catch ex As Exception
                    My.Application.Log.WriteException(ex, Diagnostics.TraceEventType.Error, ex.StackTrace)
                    errors.Add(batchID, ex)
                End Try

                ' Cancellation is checked only between batches, so the batch in progress always
                ' finishes its backup, export and delete first.
                If Me.BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If

            Next


        End Using

        ' Throwing makes the BackgroundWorker deliver the combined report as e.Error in
        ' RunWorkerCompleted.
        If errors.Count > 0 Then
            Dim msg As New StringBuilder()
            msg.AppendLine("Exceptions encountered while processing")
            msg.AppendLine()
            For Each err As KeyValuePair(Of Long, Exception) In errors
                msg.AppendLine(String.Format("Batch ID: {0} - Exception: {1}", err.Key, err.Value))
            Next
            Throw New ApplicationException(msg.ToString)
        End If

    End Sub

    ''' <summary>
    ''' The list is reloaded before the controls are re-enabled, so deleted batches are gone before
    ''' the user can act again.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        UpdateBatchList()
        EnableControls(True)

        ' Shows the combined per-batch report built at the end of DoWork, or any other exception
        ' that escaped it.
        If e.Error IsNot Nothing Then
            My.Application.Log.WriteException(e.Error)
            MessageBox.Show(Me, e.Error.Message & vbCrLf & vbCrLf & e.Error.StackTrace, My.Resources.ErrorProcessingBatches, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

        If e.Cancelled Then
            Me.ToolStripStatusLabel1.Text = My.Resources.OperationAborted
        Else
            Me.ToolStripStatusLabel1.Text = My.Resources.OperationCompleted
        End If

    End Sub

#End Region

#Region "Menu Events"

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Both the menu item and the toolbar button start the same validation and run.
    ''' </summary>
    Private Sub ProcessToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessToolStripMenuItem.Click, ProcessButton.Click

        StartProcess()

    End Sub

    Private Sub CancelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripMenuItem.Click, CancelToolStripButton.Click

        ' The Cancel commands are disabled at once because CancelAsync only sets
        ' CancellationPending, which DoWork checks after each batch.
        CancelToolStripMenuItem.Enabled = False
        CancelToolStripButton.Enabled = False
        BackgroundWorker1.CancelAsync()

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click, AboutToolStripButton.Click

        AboutBox.ShowDialog(Me)

    End Sub

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshToolStripMenuItem.Click, RefreshToolstripButton.Click

        UpdateBatchList()

    End Sub

#End Region

#Region "Miscellaneous Form Events"

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Closing is refused while the worker is busy, so the user must wait or cancel and let the
        ' current batch finish.
        e.Cancel = BackgroundWorker1.IsBusy

    End Sub

    Private Sub BatchesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BatchesToolStripMenuItem.Click

        ' Index 0 is the batch list tab and index 1 is the options tab.
        Me.TabControl1.SelectedIndex = 0

    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click

        Me.TabControl1.SelectedIndex = 1

    End Sub

    Private Sub chkBackupBatchImages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackupBatchImages.CheckedChanged

        ' A default backup folder under My Documents is filled in only when image backup is
        ' switched on and the path box is empty.
        If Me.chkBackupBatchImages.Checked AndAlso Me.txtBatchDatabaseFolder.Text.Length = 0 Then
            Me.txtBatchDatabaseFolder.Text = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "My KC Backup")

        End If
        AdjustOptionsControls()

    End Sub

    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape follows the same path as the Cancel commands: it disables them and requests
        ' cancellation.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.CancelToolStripMenuItem.Enabled = False
            Me.CancelToolStripButton.Enabled = False
            Me.BackgroundWorker1.CancelAsync()
        End If

    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click

        For Each lvItem As ListViewItem In Me.ListView1.Items
            lvItem.Checked = True
        Next

    End Sub

    Private Sub SelectNoneToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectNoneToolStripMenuItem.Click

        For Each lvItem As ListViewItem In Me.ListView1.Items
            lvItem.Checked = False
        Next

    End Sub

    ''' <summary>
    ''' Checks every item whose process column matches the selected item's. Items are only ever
    ''' checked, never unchecked, and with no selection only items with an empty process name match.
    ''' </summary>
    Private Sub SelectForCurrentQueueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectForCurrentQueueToolStripMenuItem.Click

        Dim sSelectedQueue As String = ""
        If (Me.ListView1.SelectedItems.Count > 0) Then
            sSelectedQueue = Me.ListView1.SelectedItems.Item(0).SubItems(2).Text
        End If

        For Each lvItem As ListViewItem In Me.ListView1.Items
            If lvItem.SubItems(2).Text = sSelectedQueue Then
                lvItem.Checked = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Matches on the state text from GetStateDescription, so state codes that share a description
    ''' are selected together.
    ''' </summary>
    Private Sub SelectForCurrentStatusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectForCurrentStatusToolStripMenuItem.Click

        Dim sSelectedStatus As String = ""
        If (Me.ListView1.SelectedItems.Count > 0) Then
            sSelectedStatus = Me.ListView1.SelectedItems.Item(0).SubItems(3).Text
        End If

        For Each lvItem As ListViewItem In Me.ListView1.Items
            If lvItem.SubItems(3).Text = sSelectedStatus Then
                lvItem.Checked = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Matches on the class-name column at SubItems index 4, the same way the queue and status
    ''' handlers match their columns.
    ''' </summary>
    Private Sub SelectForCurrentBatchClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectForCurrentBatchClassToolStripMenuItem.Click

        Dim sSelectedBatchClass As String = ""
        If (Me.ListView1.SelectedItems.Count > 0) Then
            sSelectedBatchClass = Me.ListView1.SelectedItems.Item(0).SubItems(4).Text
        End If

        For Each lvItem As ListViewItem In Me.ListView1.Items
            If lvItem.SubItems(4).Text = sSelectedBatchClass Then
                lvItem.Checked = True
            End If
        Next

    End Sub

    Private Sub btnBrowseBackupFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseBackupFolder.Click

        Me.FolderBrowserDialog1.Description = My.Resources.ImageBackupFolderDescription
        ' The dialog opens at the current path, and the text box changes only when the user
        ' confirms with OK.
        Me.FolderBrowserDialog1.SelectedPath = Me.txtBatchDatabaseFolder.Text
        If Me.FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.txtBatchDatabaseFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub chkCreateBatchXMLFiles_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCreateBatchXMLFiles.CheckedChanged
        AdjustOptionsControls()
    End Sub

    ''' <summary>
    ''' Recounts on every check change, so the Select menu commands that check many items refresh
    ''' the status text once per item.
    ''' </summary>
    Private Sub ListView1_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Me.SelectedCountToolStripStatusLabel.Text = String.Format(My.Resources.X0OfX1ItemsSelected, Me.ListView1.CheckedItems.Count, Me.ListView1.Items.Count)
    End Sub

    Private Sub chkWriteCredentials_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkWriteCredentials.CheckedChanged
        AdjustCredentialsControls()
    End Sub

    Private Sub btnBrowseXMLFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseXMLFolder.Click
        Me.FolderBrowserDialog1.Description = My.Resources.BatchXMLFileFolderDescription
        ' Like the backup browser, the dialog opens at the current XML folder and updates it only
        ' on OK.
        Me.FolderBrowserDialog1.SelectedPath = Me.txtXMLCreateFolder.Text
        If Me.FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.txtXMLCreateFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub FilterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterToolStripMenuItem.Click
        ' Opens FindAndSelect modelessly with this form as its owner.
        FindAndSelect.Show(Me)
    End Sub

#End Region

End Class
