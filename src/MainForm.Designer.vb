<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SelectedCountToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnBrowseXMLFolder = New System.Windows.Forms.Button()
        Me.txtXMLCreateFolder = New System.Windows.Forms.TextBox()
        Me.gbUserCredentials = New System.Windows.Forms.GroupBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.chkWriteCredentials = New System.Windows.Forms.CheckBox()
        Me.chkUnreleasedOnly = New System.Windows.Forms.CheckBox()
        Me.chkPreserveBatches = New System.Windows.Forms.CheckBox()
        Me.btnBrowseBackupFolder = New System.Windows.Forms.Button()
        Me.chkCreateBatchXMLFiles = New System.Windows.Forms.CheckBox()
        Me.chkBackupBatchDatabases = New System.Windows.Forms.CheckBox()
        Me.txtBatchDatabaseFolder = New System.Windows.Forms.TextBox()
        Me.chkBackupBatchImages = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.BatchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectForCurrentQueueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectForCurrentStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectForCurrentBatchClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectNoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BatchesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ProcessButton = New System.Windows.Forms.ToolStripButton()
        Me.CancelToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RefreshToolstripButton = New System.Windows.Forms.ToolStripButton()
        Me.AboutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.gbUserCredentials.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.SelectedCountToolStripStatusLabel})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        Me.ToolStripStatusLabel2.Spring = True
        '
        'SelectedCountToolStripStatusLabel
        '
        Me.SelectedCountToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SelectedCountToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.SelectedCountToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SelectedCountToolStripStatusLabel.Name = "SelectedCountToolStripStatusLabel"
        resources.ApplyResources(Me.SelectedCountToolStripStatusLabel, "SelectedCountToolStripStatusLabel")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnBrowseXMLFolder)
        Me.TabPage2.Controls.Add(Me.txtXMLCreateFolder)
        Me.TabPage2.Controls.Add(Me.gbUserCredentials)
        Me.TabPage2.Controls.Add(Me.chkWriteCredentials)
        Me.TabPage2.Controls.Add(Me.chkUnreleasedOnly)
        Me.TabPage2.Controls.Add(Me.chkPreserveBatches)
        Me.TabPage2.Controls.Add(Me.btnBrowseBackupFolder)
        Me.TabPage2.Controls.Add(Me.chkCreateBatchXMLFiles)
        Me.TabPage2.Controls.Add(Me.chkBackupBatchDatabases)
        Me.TabPage2.Controls.Add(Me.txtBatchDatabaseFolder)
        Me.TabPage2.Controls.Add(Me.chkBackupBatchImages)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnBrowseXMLFolder
        '
        resources.ApplyResources(Me.btnBrowseXMLFolder, "btnBrowseXMLFolder")
        Me.btnBrowseXMLFolder.Name = "btnBrowseXMLFolder"
        Me.ToolTip1.SetToolTip(Me.btnBrowseXMLFolder, resources.GetString("btnBrowseXMLFolder.ToolTip"))
        Me.btnBrowseXMLFolder.UseVisualStyleBackColor = True
        '
        'txtXMLCreateFolder
        '
        resources.ApplyResources(Me.txtXMLCreateFolder, "txtXMLCreateFolder")
        Me.txtXMLCreateFolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtXMLCreateFolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtXMLCreateFolder.Name = "txtXMLCreateFolder"
        Me.ToolTip1.SetToolTip(Me.txtXMLCreateFolder, resources.GetString("txtXMLCreateFolder.ToolTip"))
        '
        'gbUserCredentials
        '
        Me.gbUserCredentials.Controls.Add(Me.txtPassword)
        Me.gbUserCredentials.Controls.Add(Me.lblPassword)
        Me.gbUserCredentials.Controls.Add(Me.txtUserName)
        Me.gbUserCredentials.Controls.Add(Me.lblUserName)
        resources.ApplyResources(Me.gbUserCredentials, "gbUserCredentials")
        Me.gbUserCredentials.Name = "gbUserCredentials"
        Me.gbUserCredentials.TabStop = False
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.ToolTip1.SetToolTip(Me.txtPassword, resources.GetString("txtPassword.ToolTip"))
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        Me.ToolTip1.SetToolTip(Me.txtUserName, resources.GetString("txtUserName.ToolTip"))
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'chkWriteCredentials
        '
        resources.ApplyResources(Me.chkWriteCredentials, "chkWriteCredentials")
        Me.chkWriteCredentials.Name = "chkWriteCredentials"
        Me.ToolTip1.SetToolTip(Me.chkWriteCredentials, resources.GetString("chkWriteCredentials.ToolTip"))
        Me.chkWriteCredentials.UseVisualStyleBackColor = True
        '
        'chkUnreleasedOnly
        '
        resources.ApplyResources(Me.chkUnreleasedOnly, "chkUnreleasedOnly")
        Me.chkUnreleasedOnly.Checked = True
        Me.chkUnreleasedOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUnreleasedOnly.Name = "chkUnreleasedOnly"
        Me.ToolTip1.SetToolTip(Me.chkUnreleasedOnly, resources.GetString("chkUnreleasedOnly.ToolTip"))
        Me.chkUnreleasedOnly.UseVisualStyleBackColor = True
        '
        'chkPreserveBatches
        '
        resources.ApplyResources(Me.chkPreserveBatches, "chkPreserveBatches")
        Me.chkPreserveBatches.Name = "chkPreserveBatches"
        Me.ToolTip1.SetToolTip(Me.chkPreserveBatches, resources.GetString("chkPreserveBatches.ToolTip"))
        Me.chkPreserveBatches.UseVisualStyleBackColor = True
        '
        'btnBrowseBackupFolder
        '
        resources.ApplyResources(Me.btnBrowseBackupFolder, "btnBrowseBackupFolder")
        Me.btnBrowseBackupFolder.Name = "btnBrowseBackupFolder"
        Me.ToolTip1.SetToolTip(Me.btnBrowseBackupFolder, resources.GetString("btnBrowseBackupFolder.ToolTip"))
        Me.btnBrowseBackupFolder.UseVisualStyleBackColor = True
        '
        'chkCreateBatchXMLFiles
        '
        resources.ApplyResources(Me.chkCreateBatchXMLFiles, "chkCreateBatchXMLFiles")
        Me.chkCreateBatchXMLFiles.Name = "chkCreateBatchXMLFiles"
        Me.ToolTip1.SetToolTip(Me.chkCreateBatchXMLFiles, resources.GetString("chkCreateBatchXMLFiles.ToolTip"))
        Me.chkCreateBatchXMLFiles.UseVisualStyleBackColor = True
        '
        'chkBackupBatchDatabases
        '
        resources.ApplyResources(Me.chkBackupBatchDatabases, "chkBackupBatchDatabases")
        Me.chkBackupBatchDatabases.Name = "chkBackupBatchDatabases"
        Me.ToolTip1.SetToolTip(Me.chkBackupBatchDatabases, resources.GetString("chkBackupBatchDatabases.ToolTip"))
        Me.chkBackupBatchDatabases.UseVisualStyleBackColor = True
        '
        'txtBatchDatabaseFolder
        '
        resources.ApplyResources(Me.txtBatchDatabaseFolder, "txtBatchDatabaseFolder")
        Me.txtBatchDatabaseFolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtBatchDatabaseFolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtBatchDatabaseFolder.Name = "txtBatchDatabaseFolder"
        Me.ToolTip1.SetToolTip(Me.txtBatchDatabaseFolder, resources.GetString("txtBatchDatabaseFolder.ToolTip"))
        '
        'chkBackupBatchImages
        '
        resources.ApplyResources(Me.chkBackupBatchImages, "chkBackupBatchImages")
        Me.chkBackupBatchImages.Name = "chkBackupBatchImages"
        Me.ToolTip1.SetToolTip(Me.chkBackupBatchImages, resources.GetString("chkBackupBatchImages.ToolTip"))
        Me.chkBackupBatchImages.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BatchToolStripMenuItem, Me.SelectToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'BatchToolStripMenuItem
        '
        Me.BatchToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProcessToolStripMenuItem, Me.CancelToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.BatchToolStripMenuItem.Name = "BatchToolStripMenuItem"
        resources.ApplyResources(Me.BatchToolStripMenuItem, "BatchToolStripMenuItem")
        '
        'ProcessToolStripMenuItem
        '
        resources.ApplyResources(Me.ProcessToolStripMenuItem, "ProcessToolStripMenuItem")
        Me.ProcessToolStripMenuItem.Name = "ProcessToolStripMenuItem"
        '
        'CancelToolStripMenuItem
        '
        resources.ApplyResources(Me.CancelToolStripMenuItem, "CancelToolStripMenuItem")
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'SelectToolStripMenuItem
        '
        Me.SelectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectForCurrentQueueToolStripMenuItem, Me.SelectForCurrentStatusToolStripMenuItem, Me.SelectForCurrentBatchClassToolStripMenuItem, Me.ToolStripMenuItem3, Me.SelectAllToolStripMenuItem, Me.SelectNoneToolStripMenuItem, Me.ToolStripMenuItem4, Me.FilterToolStripMenuItem})
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        resources.ApplyResources(Me.SelectToolStripMenuItem, "SelectToolStripMenuItem")
        '
        'SelectForCurrentQueueToolStripMenuItem
        '
        Me.SelectForCurrentQueueToolStripMenuItem.Name = "SelectForCurrentQueueToolStripMenuItem"
        resources.ApplyResources(Me.SelectForCurrentQueueToolStripMenuItem, "SelectForCurrentQueueToolStripMenuItem")
        '
        'SelectForCurrentStatusToolStripMenuItem
        '
        Me.SelectForCurrentStatusToolStripMenuItem.Name = "SelectForCurrentStatusToolStripMenuItem"
        resources.ApplyResources(Me.SelectForCurrentStatusToolStripMenuItem, "SelectForCurrentStatusToolStripMenuItem")
        '
        'SelectForCurrentBatchClassToolStripMenuItem
        '
        Me.SelectForCurrentBatchClassToolStripMenuItem.Name = "SelectForCurrentBatchClassToolStripMenuItem"
        resources.ApplyResources(Me.SelectForCurrentBatchClassToolStripMenuItem, "SelectForCurrentBatchClassToolStripMenuItem")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        '
        'SelectNoneToolStripMenuItem
        '
        Me.SelectNoneToolStripMenuItem.Name = "SelectNoneToolStripMenuItem"
        resources.ApplyResources(Me.SelectNoneToolStripMenuItem, "SelectNoneToolStripMenuItem")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'FilterToolStripMenuItem
        '
        resources.ApplyResources(Me.FilterToolStripMenuItem, "FilterToolStripMenuItem")
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshToolStripMenuItem, Me.ToolStripMenuItem2, Me.BatchesToolStripMenuItem, Me.OptionsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
        '
        'RefreshToolStripMenuItem
        '
        resources.ApplyResources(Me.RefreshToolStripMenuItem, "RefreshToolStripMenuItem")
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'BatchesToolStripMenuItem
        '
        Me.BatchesToolStripMenuItem.Name = "BatchesToolStripMenuItem"
        resources.ApplyResources(Me.BatchesToolStripMenuItem, "BatchesToolStripMenuItem")
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'AboutToolStripMenuItem
        '
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProcessButton, Me.CancelToolStripButton, Me.RefreshToolstripButton, Me.AboutToolStripButton})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ProcessButton
        '
        Me.ProcessButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ProcessButton, "ProcessButton")
        Me.ProcessButton.Name = "ProcessButton"
        '
        'CancelToolStripButton
        '
        Me.CancelToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CancelToolStripButton, "CancelToolStripButton")
        Me.CancelToolStripButton.Name = "CancelToolStripButton"
        '
        'RefreshToolstripButton
        '
        Me.RefreshToolstripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.RefreshToolstripButton, "RefreshToolstripButton")
        Me.RefreshToolstripButton.Name = "RefreshToolstripButton"
        '
        'AboutToolStripButton
        '
        Me.AboutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.AboutToolStripButton, "AboutToolStripButton")
        Me.AboutToolStripButton.Name = "AboutToolStripButton"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'FolderBrowserDialog1
        '
        resources.ApplyResources(Me.FolderBrowserDialog1, "FolderBrowserDialog1")
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.gbUserCredentials.ResumeLayout(False)
        Me.gbUserCredentials.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkBackupBatchImages As System.Windows.Forms.CheckBox
    Friend WithEvents txtBatchDatabaseFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseBackupFolder As System.Windows.Forms.Button
    Friend WithEvents chkCreateBatchXMLFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupBatchDatabases As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents chkPreserveBatches As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BatchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ProcessButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AboutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolstripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BatchesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectForCurrentQueueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectForCurrentStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectNoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SelectForCurrentBatchClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkUnreleasedOnly As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SelectedCountToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents gbUserCredentials As System.Windows.Forms.GroupBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents chkWriteCredentials As System.Windows.Forms.CheckBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtXMLCreateFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseXMLFolder As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

End Class
