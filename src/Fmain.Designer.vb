<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fmain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Fmain))
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.selectFolder = New System.Windows.Forms.Button()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.radioIndex = New System.Windows.Forms.RadioButton()
        Me.radioActive = New System.Windows.Forms.RadioButton()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrVisualEffects = New System.Windows.Forms.Timer(Me.components)
        Me.bkwIndexUPDTR = New System.ComponentModel.BackgroundWorker()
        Me.grpbx = New System.Windows.Forms.GroupBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.StartSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchWithinSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateNewIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstResults = New System.Windows.Forms.ListBox()
        Me.listContxtMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.opnFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.cpyAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cpyFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.backySearcher = New System.ComponentModel.BackgroundWorker()
        Me.usercomm = New System.Windows.Forms.Label()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.copyDiolog = New System.Windows.Forms.SaveFileDialog()
        Me.bckCopy = New System.ComponentModel.BackgroundWorker()
        Me.tmrPushToIndex = New System.Windows.Forms.Timer(Me.components)
        Me.grpbx.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.listContxtMnu.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFolder
        '
        Me.txtFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolder.Location = New System.Drawing.Point(149, 19)
        Me.txtFolder.Multiline = True
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(606, 25)
        Me.txtFolder.TabIndex = 1
        '
        'lblFolder
        '
        Me.lblFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolder.Location = New System.Drawing.Point(11, 22)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(101, 22)
        Me.lblFolder.TabIndex = 8
        Me.lblFolder.Text = "Folder Name"
        '
        'lblFile
        '
        Me.lblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.Location = New System.Drawing.Point(11, 49)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(132, 39)
        Me.lblFile.TabIndex = 5
        Me.lblFile.Text = "File Name(include wildcards)"
        '
        'txtFile
        '
        Me.txtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFile.Location = New System.Drawing.Point(149, 50)
        Me.txtFile.Multiline = True
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(606, 25)
        Me.txtFile.TabIndex = 2
        '
        'selectFolder
        '
        Me.selectFolder.Location = New System.Drawing.Point(761, 19)
        Me.selectFolder.Name = "selectFolder"
        Me.selectFolder.Size = New System.Drawing.Size(24, 25)
        Me.selectFolder.TabIndex = 7
        Me.selectFolder.Text = "..."
        Me.selectFolder.UseVisualStyleBackColor = True
        '
        'FolderBrowser
        '
        Me.FolderBrowser.Description = "Select the folder where you want to search"
        '
        'radioIndex
        '
        Me.radioIndex.AutoSize = True
        Me.radioIndex.Location = New System.Drawing.Point(802, 56)
        Me.radioIndex.Name = "radioIndex"
        Me.radioIndex.Size = New System.Drawing.Size(88, 17)
        Me.radioIndex.TabIndex = 9
        Me.radioIndex.Text = "Index Search"
        Me.radioIndex.UseVisualStyleBackColor = True
        '
        'radioActive
        '
        Me.radioActive.AutoSize = True
        Me.radioActive.Checked = True
        Me.radioActive.Location = New System.Drawing.Point(802, 25)
        Me.radioActive.Name = "radioActive"
        Me.radioActive.Size = New System.Drawing.Size(95, 17)
        Me.radioActive.TabIndex = 10
        Me.radioActive.TabStop = True
        Me.radioActive.Text = "Normal Search"
        Me.radioActive.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "TheSearchMan"
        Me.NotifyIcon1.Visible = True
        '
        'tmrVisualEffects
        '
        Me.tmrVisualEffects.Interval = 25
        '
        'grpbx
        '
        Me.grpbx.Controls.Add(Me.txtFolder)
        Me.grpbx.Controls.Add(Me.radioActive)
        Me.grpbx.Controls.Add(Me.radioIndex)
        Me.grpbx.Controls.Add(Me.lblFolder)
        Me.grpbx.Controls.Add(Me.lblFile)
        Me.grpbx.Controls.Add(Me.selectFolder)
        Me.grpbx.Controls.Add(Me.txtFile)
        Me.grpbx.Controls.Add(Me.MenuStrip1)
        Me.grpbx.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpbx.Location = New System.Drawing.Point(0, 0)
        Me.grpbx.Name = "grpbx"
        Me.grpbx.Size = New System.Drawing.Size(905, 119)
        Me.grpbx.TabIndex = 11
        Me.grpbx.TabStop = False
        Me.grpbx.Text = "Search Conditions"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartSearchToolStripMenuItem, Me.StopSearchToolStripMenuItem, Me.SearchWithinSearchToolStripMenuItem, Me.CreateNewIndexToolStripMenuItem, Me.HideToolStripMenuItem, Me.ClearToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(3, 88)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(899, 28)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'StartSearchToolStripMenuItem
        '
        Me.StartSearchToolStripMenuItem.Name = "StartSearchToolStripMenuItem"
        Me.StartSearchToolStripMenuItem.Size = New System.Drawing.Size(98, 24)
        Me.StartSearchToolStripMenuItem.Text = "Start search"
        '
        'StopSearchToolStripMenuItem
        '
        Me.StopSearchToolStripMenuItem.Name = "StopSearchToolStripMenuItem"
        Me.StopSearchToolStripMenuItem.Size = New System.Drawing.Size(100, 24)
        Me.StopSearchToolStripMenuItem.Text = "Stop Search"
        '
        'SearchWithinSearchToolStripMenuItem
        '
        Me.SearchWithinSearchToolStripMenuItem.Name = "SearchWithinSearchToolStripMenuItem"
        Me.SearchWithinSearchToolStripMenuItem.Size = New System.Drawing.Size(159, 24)
        Me.SearchWithinSearchToolStripMenuItem.Text = "Search within Results"
        '
        'CreateNewIndexToolStripMenuItem
        '
        Me.CreateNewIndexToolStripMenuItem.Name = "CreateNewIndexToolStripMenuItem"
        Me.CreateNewIndexToolStripMenuItem.Size = New System.Drawing.Size(135, 24)
        Me.CreateNewIndexToolStripMenuItem.Text = "Create new Index"
        '
        'HideToolStripMenuItem
        '
        Me.HideToolStripMenuItem.Name = "HideToolStripMenuItem"
        Me.HideToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HideToolStripMenuItem.Text = "Hide"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Size = New System.Drawing.Size(78, 24)
        Me.ClearToolStripMenuItem.Text = "Clear list"
        '
        'lstResults
        '
        Me.lstResults.ContextMenuStrip = Me.listContxtMnu
        Me.lstResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstResults.FormattingEnabled = True
        Me.lstResults.HorizontalScrollbar = True
        Me.lstResults.ItemHeight = 16
        Me.lstResults.Location = New System.Drawing.Point(0, 0)
        Me.lstResults.Name = "lstResults"
        Me.lstResults.Size = New System.Drawing.Size(905, 276)
        Me.lstResults.TabIndex = 12
        '
        'listContxtMnu
        '
        Me.listContxtMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.opnFolder, Me.cpyAdd, Me.cpyFile})
        Me.listContxtMnu.Name = "listContxtMnu"
        Me.listContxtMnu.Size = New System.Drawing.Size(148, 70)
        '
        'opnFolder
        '
        Me.opnFolder.Name = "opnFolder"
        Me.opnFolder.Size = New System.Drawing.Size(147, 22)
        Me.opnFolder.Text = "Open Folder"
        '
        'cpyAdd
        '
        Me.cpyAdd.Name = "cpyAdd"
        Me.cpyAdd.Size = New System.Drawing.Size(147, 22)
        Me.cpyAdd.Text = "Copy Address"
        '
        'cpyFile
        '
        Me.cpyFile.Name = "cpyFile"
        Me.cpyFile.Size = New System.Drawing.Size(147, 22)
        Me.cpyFile.Text = "Copy file to..."
        '
        'backySearcher
        '
        Me.backySearcher.WorkerReportsProgress = True
        '
        'usercomm
        '
        Me.usercomm.AutoEllipsis = True
        Me.usercomm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.usercomm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usercomm.Location = New System.Drawing.Point(0, 279)
        Me.usercomm.Name = "usercomm"
        Me.usercomm.Size = New System.Drawing.Size(905, 19)
        Me.usercomm.TabIndex = 13
        Me.usercomm.Text = "TheSearchMan"
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.lstResults)
        Me.pnl.Controls.Add(Me.usercomm)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 119)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(905, 298)
        Me.pnl.TabIndex = 12
        '
        'copyDiolog
        '
        Me.copyDiolog.Filter = "all files|*.*"
        Me.copyDiolog.RestoreDirectory = True
        Me.copyDiolog.Title = "Copy To"
        '
        'bckCopy
        '
        Me.bckCopy.WorkerReportsProgress = True
        '
        'tmrPushToIndex
        '
        Me.tmrPushToIndex.Enabled = True
        Me.tmrPushToIndex.Interval = 60000
        '
        'Fmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(905, 417)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.grpbx)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Fmain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TheSearchMan"
        Me.grpbx.ResumeLayout(False)
        Me.grpbx.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.listContxtMnu.ResumeLayout(False)
        Me.pnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents selectFolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents radioIndex As System.Windows.Forms.RadioButton
    Friend WithEvents radioActive As System.Windows.Forms.RadioButton
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents tmrVisualEffects As System.Windows.Forms.Timer
    Friend WithEvents bkwIndexUPDTR As System.ComponentModel.BackgroundWorker
    Friend WithEvents grpbx As System.Windows.Forms.GroupBox
    Friend WithEvents lstResults As System.Windows.Forms.ListBox
    Friend WithEvents backySearcher As System.ComponentModel.BackgroundWorker
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StartSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchWithinSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents listContxtMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents opnFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cpyAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cpyFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents usercomm As System.Windows.Forms.Label
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents copyDiolog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bckCopy As System.ComponentModel.BackgroundWorker
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateNewIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrPushToIndex As System.Windows.Forms.Timer
End Class
