Imports KC_Batch_Removal_and_Export_Utility.My
Imports System.IO

Public Class WindowTests

    ''' <summary>
    ''' Returns the Enabled flag of each control in argument order, so the expected arrays line up
    ''' by position.
    ''' </summary>
    Private Shared Function Enabled(ByVal ParamArray controls() As Control) As Boolean()
        Return controls.Select(Function(c) c.Enabled).ToArray()
    End Function

    <Fact>
    Public Sub OptionsFollowTheirBoxesAndTheStorageMode()
        ' With NewServer(True), checking the image backup box leaves the database backup box
        ' disabled.
        NewServer(True)
        Dim form As MainForm = OpenMainForm()
        Try
            ' The arrays below use these positions: database folder, browse, database backup, XML
            ' files, XML folder, unreleased only, credentials, preserve, user name.
            Dim dependent As Control() = {form.txtBatchDatabaseFolder, form.btnBrowseBackupFolder, form.chkBackupBatchDatabases, form.chkCreateBatchXMLFiles,
                                          form.txtXMLCreateFolder, form.chkUnreleasedOnly, form.chkWriteCredentials, form.chkPreserveBatches, form.txtUserName}
            Assert.Equal({False, False, False, False, False, False, False, False, False}, Enabled(dependent))
            form.chkBackupBatchImages.Checked = True
            ' Turning image backup on fills the folder box with a My KC Backup folder under My
            ' Documents.
            Assert.Equal(Path.Combine(FileIO.SpecialDirectories.MyDocuments, "My KC Backup"), form.txtBatchDatabaseFolder.Text)
            Assert.Equal({True, True, False, True, False, False, False, True, False}, Enabled(dependent))
            form.chkCreateBatchXMLFiles.Checked = True
            ' Turning XML files on enables its folder, unreleased only and credentials, while the
            ' user name box waits for the credentials box.
            Assert.Equal({True, True, False, True, True, True, True, True, False}, Enabled(dependent))
            form.chkWriteCredentials.Checked = True
            Assert.Equal({True, True, True}, Enabled(form.gbUserCredentials, form.txtUserName, form.txtPassword))
            form.chkCreateBatchXMLFiles.Checked = False
            ' Turning XML files off disables the credentials chain too, though the credentials box
            ' is still checked.
            Assert.Equal({False, False, False, False}, Enabled(form.txtXMLCreateFolder, form.chkWriteCredentials, form.txtUserName, form.txtPassword))

            form.txtBatchDatabaseFolder.Text = "/srv/backup"
            form.chkBackupBatchImages.Checked = False
            Assert.Equal({False, False, False, False, False, False, False, False, False}, Enabled(dependent))
            form.chkBackupBatchImages.Checked = True
            ' A typed path survives turning backup off and on, rather than being reset to the
            ' default.
            Assert.Equal("/srv/backup", form.txtBatchDatabaseFolder.Text)
        Finally
            CloseMainForm()
        End Try

        ' A fresh server in the other storage mode and a fresh main window give the contrasting
        ' case, where database backup becomes available.
        NewServer(False)
        form = OpenMainForm()
        Try
            form.chkBackupBatchImages.Checked = True
            Assert.True(form.chkBackupBatchDatabases.Enabled)
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub ViewMenuSwitchesTabs()
        NewServer(True)
        Dim form As MainForm = OpenMainForm()
        Try
            form.OptionsToolStripMenuItem.PerformClick()
            Assert.Same(form.TabPage2, form.TabControl1.SelectedTab)
            form.BatchesToolStripMenuItem.PerformClick()
            Assert.Same(form.TabPage1, form.TabControl1.SelectedTab)
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndOkClosesIt()
        NewServer(True)
        Dim form As MainForm = OpenMainForm()
        Try
            Dim version As String
            ' The expected text uses major, minor and build, not the revision.
            With MyProject.Application.Info.Version
                version = String.Format(Texts.VersionX0, .Major, .Minor, .Build)
            End With
            ' The menu item and the toolbar button must each open exactly one box, and both boxes
            ' show the same version.
            For Each opener As ToolStripItem In {form.AboutToolStripMenuItem, form.AboutToolStripButton}
                Dim shown As New List(Of String)
                Using windows As New ModalAnswers(DialogResult.OK)
                    AddHandler windows.Opening, Sub(window) shown.Add(CType(window, AboutBox).Version.Text)
                    opener.PerformClick()
                End Using
                Assert.Equal({version}, shown)
                ' A new box each time: under Mono, a box the test's loop closed once does not close again.
                MyProject.Forms.AboutBox = Nothing
            Next
            ' Its OK button, clicked on a box shown without a dialog loop of the test's own.
            Dim about As AboutBox = MyProject.Forms.AboutBox
            ' The box is shown modeless and owned by the main window, so OK alone must hide it.
            about.Show(form)
            about.OKButton.PerformClick()
            Assert.False(about.Visible)
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowUnlessProcessingRuns()
        Dim server As String = NewServer(True)
        AddQueue(server, 1, "Scan", 1)
        AddBatch(server, 26, "Invoices A", 1, 2, "Invoices")
        Dim form As MainForm = OpenMainForm()
        Try
            Tick(form, 26)
            ' While processing runs, the exit item is off and closing the window leaves it
            ' visible.
            Process(form, {},
                Sub()
                    Assert.False(form.ExitToolStripMenuItem.Enabled)
                    form.Close()
                    Assert.True(form.Visible)
                End Sub)
            ' Once processing has ended, Exit closes and disposes the window.
            form.ExitToolStripMenuItem.PerformClick()
            Assert.True(form.IsDisposed)
        Finally
            CloseMainForm()
        End Try
    End Sub

End Class
