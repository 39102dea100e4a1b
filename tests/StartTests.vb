''' <summary>
''' Checks the first view of the main window and the splash screen on a fresh server with three
''' queues and three batches. Each row's columns read ID, name, queue, status and class, and each
''' row sits in the group of its queue.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ListShowsBatchesGroupedByQueue()
        Dim server As String = NewServer(True)
        AddQueue(server, 7, "Validation", 2)
        AddQueue(server, 3, "Scan", 1)
        ' The Administration queue, added with adminID and holding no batches, gets no group in
        ' the list.
        AddQueue(server, 9, "Administration", 0, adminID:=1)
        AddBatch(server, 26, "Invoices A", 3, 2, "Invoices")
        AddBatch(server, 27, "Orders B", 7, 32, "Orders")
        AddBatch(server, 28, "Invoices C", 7, 4, "Invoices")

        Dim form As MainForm = OpenMainForm()
        Try
            Assert.Equal({"Scan", "Validation"}, form.ListView1.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header))
            Dim rows = form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)) & "@" & i.Group.Header)
            ' Status codes 2, 32 and 4 show here as Ready, Error and In Progress.
            Assert.Equal({"26|Invoices A|Scan|Ready|Invoices@Scan", "27|Orders B|Validation|Error|Orders@Validation", "28|Invoices C|Validation|In Progress|Invoices@Validation"}, rows)

            ' The splash screen still comes up on a machine without the installation's key.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Kofax Image Products\Ascent Capture\3.0")
            Using splash As New SplashScreen()
                splash.Show()
                Assert.Equal("Version 1.00.00", splash.Version.Text)
            End Using
        Finally
            CloseMainForm()
        End Try
    End Sub

End Class
