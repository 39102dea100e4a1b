<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindAndSelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindAndSelect))
        Me.lblBatchName = New System.Windows.Forms.Label
        Me.txtBatchName = New System.Windows.Forms.TextBox
        Me.lblClassName = New System.Windows.Forms.Label
        Me.cboBatchClass = New System.Windows.Forms.ComboBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.lblQueue = New System.Windows.Forms.Label
        Me.cboQueue = New System.Windows.Forms.ComboBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cboStatus = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoOr = New System.Windows.Forms.RadioButton
        Me.rdoAnd = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBatchName
        '
        resources.ApplyResources(Me.lblBatchName, "lblBatchName")
        Me.lblBatchName.Name = "lblBatchName"
        '
        'txtBatchName
        '
        resources.ApplyResources(Me.txtBatchName, "txtBatchName")
        Me.txtBatchName.Name = "txtBatchName"
        '
        'lblClassName
        '
        resources.ApplyResources(Me.lblClassName, "lblClassName")
        Me.lblClassName.Name = "lblClassName"
        '
        'cboBatchClass
        '
        resources.ApplyResources(Me.cboBatchClass, "cboBatchClass")
        Me.cboBatchClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBatchClass.FormattingEnabled = True
        Me.cboBatchClass.Name = "cboBatchClass"
        '
        'btnFind
        '
        resources.ApplyResources(Me.btnFind, "btnFind")
        Me.btnFind.Name = "btnFind"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'lblQueue
        '
        resources.ApplyResources(Me.lblQueue, "lblQueue")
        Me.lblQueue.Name = "lblQueue"
        '
        'cboQueue
        '
        resources.ApplyResources(Me.cboQueue, "cboQueue")
        Me.cboQueue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQueue.FormattingEnabled = True
        Me.cboQueue.Name = "cboQueue"
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'cboStatus
        '
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Name = "cboStatus"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.rdoOr)
        Me.GroupBox1.Controls.Add(Me.rdoAnd)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rdoOr
        '
        resources.ApplyResources(Me.rdoOr, "rdoOr")
        Me.rdoOr.Name = "rdoOr"
        Me.rdoOr.UseVisualStyleBackColor = True
        '
        'rdoAnd
        '
        resources.ApplyResources(Me.rdoAnd, "rdoAnd")
        Me.rdoAnd.Checked = True
        Me.rdoAnd.Name = "rdoAnd"
        Me.rdoAnd.TabStop = True
        Me.rdoAnd.UseVisualStyleBackColor = True
        '
        'FindAndSelect
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cboQueue)
        Me.Controls.Add(Me.lblQueue)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.cboBatchClass)
        Me.Controls.Add(Me.lblClassName)
        Me.Controls.Add(Me.txtBatchName)
        Me.Controls.Add(Me.lblBatchName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FindAndSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBatchName As System.Windows.Forms.Label
    Friend WithEvents txtBatchName As System.Windows.Forms.TextBox
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents cboBatchClass As System.Windows.Forms.ComboBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents lblQueue As System.Windows.Forms.Label
    Friend WithEvents cboQueue As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOr As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAnd As System.Windows.Forms.RadioButton
End Class
