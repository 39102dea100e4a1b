Imports KC_Batch_Removal_and_Export_Utility.My

Public Class SelectionTests

    Private ReadOnly Server As String = NewServer(True)

    ''' <summary>
    ''' Queue 1 (Scan) holds 26, 29 and 30, and queue 2 (Validation) holds 27 and 28. Class Invoices
    ''' holds 26 and 28, and Orders holds the rest. xUnit builds a new instance for each test, so
    ''' every test starts from these five batches.
    ''' </summary>
    Public Sub New()
        AddQueue(Server, 1, "Scan", 1)
        AddQueue(Server, 2, "Validation", 2)
        AddBatch(Server, 26, "Invoices A", 1, 2, "Invoices")
        AddBatch(Server, 27, "inv B", 2, 32, "Orders")
        AddBatch(Server, 28, "Orders C", 2, 2, "Invoices")
        AddBatch(Server, 29, "Misc", 1, 4, "Orders")
        AddBatch(Server, 30, "Misc 2", 1, 512, "Orders")
    End Sub

    ''' <summary>
    ''' Returns the ID texts of ticked rows, sorted, so assertions ignore list order.
    ''' </summary>
    Private Shared Function Ticked(ByVal form As MainForm) As String()
        Return form.ListView1.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray()
    End Function

    ''' <summary>
    ''' Clears the selection first so only one row is current for the Select For menu items.
    ''' </summary>
    Private Shared Sub SelectRow(ByVal form As MainForm, ByVal id As String)
        form.ListView1.SelectedItems.Clear()
        form.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = id).Selected = True
    End Sub

    <Fact>
    Public Sub SelectMenuTicksRowsAndCountsThem()
        Dim form As MainForm = OpenMainForm()
        Try
            form.SelectAllToolStripMenuItem.PerformClick()
            Assert.Equal(String.Format(Texts.X0OfX1ItemsSelected, 5, 5), form.SelectedCountToolStripStatusLabel.Text)
            form.SelectNoneToolStripMenuItem.PerformClick()
            Assert.Empty(Ticked(form))
            Assert.Equal(String.Format(Texts.X0OfX1ItemsSelected, 0, 5), form.SelectedCountToolStripStatusLabel.Text)

            ' Ticks add up: 26 stays, and the queue of row 27, Validation, adds 27 and 28.
            Tick(form, 26)
            SelectRow(form, "27")
            form.SelectForCurrentQueueToolStripMenuItem.PerformClick()
            Assert.Equal({"26", "27", "28"}, Ticked(form))

            form.SelectNoneToolStripMenuItem.PerformClick()
            SelectRow(form, "29")
            ' Row 29 has code 4 and row 30 has 512, yet selecting by the status of 29 ticks both.
            form.SelectForCurrentStatusToolStripMenuItem.PerformClick()
            Assert.Equal({"29", "30"}, Ticked(form))

            ' Nothing is cleared, so 29 and 30 stay, and class Invoices adds 26 and 28, giving 4
            ' of 5.
            SelectRow(form, "28")
            form.SelectForCurrentBatchClassToolStripMenuItem.PerformClick()
            Assert.Equal({"26", "28", "29", "30"}, Ticked(form))
            Assert.Equal(String.Format(Texts.X0OfX1ItemsSelected, 4, 5), form.SelectedCountToolStripStatusLabel.Text)
        Finally
            CloseMainForm()
        End Try
    End Sub

    ''' <summary>
    ''' ModalAnswers answers any prompt the click raises with the given result, and its Messages
    ''' show which prompts came up.
    ''' </summary>
    Private Shared Function Find(ByVal finder As FindAndSelect, ByVal answer As DialogResult) As List(Of String)
        Using windows As New ModalAnswers(answer)
            finder.btnFind.PerformClick()
            Return windows.Messages
        End Using
    End Function

    <Fact>
    Public Sub FindTicksMatchesUnderAndOr()
        Dim form As MainForm = OpenMainForm()
        Try
            form.FilterToolStripMenuItem.PerformClick()
            Dim finder As FindAndSelect = MyProject.Forms.FindAndSelect
            Tick(form, 26)
            ' Under AND, 'INV' matches 'Invoices A' and 'inv B' regardless of case, and only 27 is
            ' in Validation. Answering Yes to the prompt drops the tick on 26.
            finder.txtBatchName.Text = "INV"
            finder.cboQueue.Text = "Validation"
            Assert.Equal({Texts.ClearCurrentSelection}, Find(finder, DialogResult.Yes))
            Assert.Equal({"27"}, Ticked(form))

            finder.cboQueue.Text = ""
            finder.cboStatus.Text = "In Progress"
            ' With Cancel as the answer, 27 stays ticked.
            Find(finder, DialogResult.Cancel)
            Assert.Equal({"27"}, Ticked(form))

            finder.txtBatchName.Text = "misc 2"
            finder.cboStatus.Text = ""
            finder.cboBatchClass.Text = "Invoices"
            finder.rdoOr.Checked = True
            ' Under OR, answering No keeps 27. 'misc 2' adds 30 but not 'Misc', and class Invoices
            ' adds 26 and 28.
            Find(finder, DialogResult.No)
            Assert.Equal({"26", "27", "28", "30"}, Ticked(form))
        Finally
            CloseMainForm()
        End Try
    End Sub

    <Fact>
    Public Sub FindFollowsTheMainListAndProcessing()
        Dim form As MainForm = OpenMainForm()
        Try
            form.FilterToolStripMenuItem.PerformClick()
            Dim closed As FindAndSelect = MyProject.Forms.FindAndSelect
            closed.Close()
            form.FilterToolStripMenuItem.PerformClick()
            ' A second finder replaces the closed one, and Refresh later updates only the lists of
            ' this open one.
            Dim finder As FindAndSelect = MyProject.Forms.FindAndSelect
            ' A blank first entry stands for no criterion, as the tests clear a box with an empty
            ' string.
            Assert.Equal({"", "Scan", "Validation"}, finder.cboQueue.Items.Cast(Of String))
            Assert.Equal({"", "Ready", "Error", "In Progress"}, finder.cboStatus.Items.Cast(Of String))
            Assert.Equal({"", "Invoices", "Orders"}, finder.cboBatchClass.Items.Cast(Of String))

            AddQueue(Server, 3, "Release", 3)
            AddBatch(Server, 31, "Forms D", 3, 64, "Forms")
            form.RefreshToolStripMenuItem.PerformClick()
            Assert.Equal({"", "Scan", "Validation", "Release"}, finder.cboQueue.Items.Cast(Of String))
            Assert.Equal({"", "Invoices", "Orders", "Forms"}, finder.cboBatchClass.Items.Cast(Of String))
            Assert.DoesNotContain("Release", closed.cboQueue.Items.Cast(Of String))

            Tick(form, 31)
            ' During processing, the Find button and queue box of the finder are off, and Close
            ' does not hide the finder.
            Process(form, {},
                Sub()
                    Assert.False(finder.btnFind.Enabled)
                    Assert.False(finder.cboQueue.Enabled)
                    finder.Close()
                    Assert.True(finder.Visible)
                End Sub)
            Assert.True(finder.btnFind.Enabled)
        Finally
            CloseMainForm()
        End Try
    End Sub

End Class
