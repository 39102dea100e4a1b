' Lets the user check rows in the main form's batch list that match a batch name fragment, queue,
' status or batch class. The drop-downs are filled from the distinct values already in
' MainForm.ListView1. On Load the form subscribes to MainForm's UpdatedBatchList and
' EnabledControls events, so the drop-downs refresh and the controls follow the main form's
' enabled state, and it unsubscribes on FormClosed. Find only adds checks, unless the user first
' chooses to clear them, and closing is refused while the controls are disabled.
Imports Kofax.KfxDb

Public Class FindAndSelect

    ' Kept so that FormClosed removes the same handlers that Load adds.
    Private ReadOnly ReloadOptionsHandler As MainForm.UpdatedBatchListEventHandler = AddressOf ReloadOptions
    Private ReadOnly EnabledControlsHandler As MainForm.EnabledControlsEventHandler = AddressOf EnabledControls

#Region "Private Methods and Functions"

    ''' <summary>
    ''' Enables or disables every filter control and the Find button together and returns the flag
    ''' it was given; because btnFind.Enabled is set here, this also decides whether the form may
    ''' close.
    ''' </summary>
    Private Function EnabledControls(ByVal b As Boolean) As Boolean
        lblBatchName.Enabled = b
        lblClassName.Enabled = b
        lblQueue.Enabled = b
        lblStatus.Enabled = b

        cboBatchClass.Enabled = b
        cboQueue.Enabled = b
        cboStatus.Enabled = b

        txtBatchName.Enabled = b

        GroupBox1.Enabled = b

        rdoAnd.Enabled = b
        rdoOr.Enabled = b

        btnFind.Enabled = b

        Return b
    End Function

    ''' <summary>
    ''' Rebuilds each drop-down from the list rows: a blank first entry, then each distinct value of
    ''' column 4 (batch class), 2 (queue) and 3 (status) in row order. The previous text is put back
    ''' only if that value is still in the rebuilt list.
    ''' </summary>
    Private Function ReloadOptions() As Boolean

        Dim sOldBatchClass As String = cboBatchClass.Text
        cboBatchClass.Items.Clear()
        cboBatchClass.Items.Add("")

        Dim sOldBatchQueue As String = cboQueue.Text
        cboQueue.Items.Clear()
        cboQueue.Items.Add("")

        Dim sOldBatchStatus As String = cboStatus.Text
        cboStatus.Items.Clear()
        cboStatus.Items.Add("")

        With MainForm
            For Each lvi As ListViewItem In .ListView1.Items
                With lvi
                    If cboBatchClass.Items.Contains(.SubItems(4).Text) = False Then
                        cboBatchClass.Items.Add(.SubItems(4).Text)
                    End If

                    If cboQueue.Items.Contains(.SubItems(2).Text) = False Then
                        cboQueue.Items.Add(.SubItems(2).Text)
                    End If

                    If cboStatus.Items.Contains(.SubItems(3).Text) = False Then
                        cboStatus.Items.Add(.SubItems(3).Text)
                    End If
                End With
            Next
        End With
        If cboBatchClass.Items.Contains(sOldBatchClass) Then
            cboBatchClass.Text = sOldBatchClass
        End If

        If cboQueue.Items.Contains(sOldBatchQueue) Then
            cboQueue.Text = sOldBatchQueue
        End If

        If cboStatus.Items.Contains(sOldBatchStatus) Then
            cboStatus.Text = sOldBatchStatus
        End If

        Return True
    End Function

#End Region 'Private Methods and Functions

#Region "Private Event Handlers"

    Private Sub FindAndSelect_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled whenever Find is disabled, which is the state
        ' EnabledControls(False) leaves.
        e.Cancel = Not btnFind.Enabled
    End Sub

    Private Sub FindAndSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReloadOptions()

        ' Subscribing after the first fill means later changes to the batch list rebuild the
        ' drop-downs while this form is open.
        AddHandler MainForm.UpdatedBatchList, ReloadOptionsHandler
        AddHandler MainForm.EnabledControls, EnabledControlsHandler
    End Sub

    Private Sub FindAndSelect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler MainForm.UpdatedBatchList, ReloadOptionsHandler
        RemoveHandler MainForm.EnabledControls, EnabledControlsHandler
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Yes clears all checks before matching, No keeps existing checks and only adds more, and
        ' Cancel does nothing; No is the default button.
        Dim bClearSelection As Boolean = False
        Select Case MessageBox.Show(Me, My.Resources.ClearCurrentSelection, My.Resources.FindAndSelect, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case DialogResult.Yes
                bClearSelection = True
            Case DialogResult.No
                bClearSelection = False
            Case DialogResult.Cancel
                Return
        End Select

        With MainForm
            For Each lvi As ListViewItem In .ListView1.Items
                If bClearSelection Then
                    lvi.Checked = False
                End If

                Dim bCheckItem As Boolean = False
                Dim bSkipItem As Boolean = False

                ' Each filter counts only when set, so a blank combo or an all-space name is
                ' ignored. Any matching filter marks the row, and in And mode any mismatching
                ' filter vetoes it; whenever rdoAnd is not checked, a single match is enough.
                If txtBatchName.Text.Trim.Length > 0 Then
                    ' The name test is a case-insensitive substring test on column 1, while the
                    ' combo tests below use exact, case-sensitive equality.
                    If lvi.SubItems(1).Text.ToUpper.Contains(txtBatchName.Text.ToUpper.Trim) Then
                        bCheckItem = True
                    Else
                        ' the and condition exists and the text doesn't match so always remove
                        If rdoAnd.Checked Then
                            bSkipItem = True
                        End If
                    End If
                End If

                If cboQueue.Text.Length > 0 Then
                    If lvi.SubItems(2).Text = cboQueue.Text Then
                        bCheckItem = True
                    Else
                        ' the and condition exists and the text doesn't match so always remove
                        If rdoAnd.Checked Then
                            bSkipItem = True
                        End If
                    End If
                End If

                If cboStatus.Text.Length > 0 Then
                    If lvi.SubItems(3).Text = cboStatus.Text Then
                        bCheckItem = True
                    Else
                        ' the and condition exists and the text doesn't match so always remove
                        If rdoAnd.Checked Then
                            bSkipItem = True
                        End If
                    End If
                End If

                If cboBatchClass.Text.Length > 0 Then
                    If lvi.SubItems(4).Text = cboBatchClass.Text Then
                        bCheckItem = True
                    Else
                        ' the and condition exists and the text doesn't match so always remove
                        If rdoAnd.Checked Then
                            bSkipItem = True
                        End If
                    End If
                End If

                ' if the entire qualification did not match then do not mark
                If bSkipItem = True Then
                    ' Example in And mode with queue Scan and status Ready: a row in Scan with
                    ' status Error matches the queue and sets bCheckItem, but it fails the status
                    ' test and is left unchecked. With no filters set, no row is checked.
                    bCheckItem = False
                End If

                ' Only mark it if it matches the current condition set
                If bCheckItem Then
                    ' Rows are never unchecked here, so without clearing, earlier checks remain.
                    lvi.Checked = True
                End If
            Next
        End With
    End Sub

#End Region 'Private Event Handlers

End Class
