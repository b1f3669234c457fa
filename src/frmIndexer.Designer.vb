<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndexer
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
        Me.bckINdexer = New System.ComponentModel.BackgroundWorker()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.can_ind = New System.Windows.Forms.Button()
        Me.p = New System.Windows.Forms.ProgressBar()
        Me.pbar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'bckINdexer
        '
        Me.bckINdexer.WorkerReportsProgress = True
        Me.bckINdexer.WorkerSupportsCancellation = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(325, 49)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "TheSearchMan Indexer"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'can_ind
        '
        Me.can_ind.Dock = System.Windows.Forms.DockStyle.Top
        Me.can_ind.Location = New System.Drawing.Point(0, 49)
        Me.can_ind.Name = "can_ind"
        Me.can_ind.Size = New System.Drawing.Size(325, 51)
        Me.can_ind.TabIndex = 1
        Me.can_ind.Text = "Close"
        Me.can_ind.UseVisualStyleBackColor = True
        '
        'p
        '
        Me.p.Location = New System.Drawing.Point(2, 152)
        Me.p.Name = "p"
        Me.p.Size = New System.Drawing.Size(340, 23)
        Me.p.TabIndex = 2
        '
        'pbar
        '
        Me.pbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbar.Location = New System.Drawing.Point(0, 92)
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(325, 23)
        Me.pbar.TabIndex = 3
        '
        'frmIndexer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(325, 115)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbar)
        Me.Controls.Add(Me.p)
        Me.Controls.Add(Me.can_ind)
        Me.Controls.Add(Me.lblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmIndexer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TheSearchMan Indexer"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bckINdexer As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents can_ind As System.Windows.Forms.Button
    Friend WithEvents p As System.Windows.Forms.ProgressBar
    Friend WithEvents pbar As System.Windows.Forms.ProgressBar
End Class
